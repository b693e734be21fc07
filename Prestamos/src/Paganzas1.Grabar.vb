' A Windows Forms screen that records, browses and deletes payment receipts (PAGANZAS), with their
' forms of payment, cheques and paid invoices. Toolbar clicks go to Nuevo, Grabar, Cancelar,
' Eliminar, the navigation methods and Buscar. Browsing reads the header list into ds when
' CargarDatos is set, then AsignarDataBinds loads the chosen receipt's detail into myDataSet and
' fills the controls and grids. The caption of cmdGrabar doubles as the mode flag: "&Grabar" means
' a new receipt and "&Grabar Mod." means modification. Saving and cancelling set CargarDatos so
' the next navigation reloads from the database.
Namespace Prestamos
Partial Public Class Paganzas1
    Inherits System.Windows.Forms.Form





    ''' <summary>
    ''' Loads the exchange rates for the receipt currency (TextBox6.Tag) on the payment date
    ''' (TextBox9). The rates arrive through Tag bindings and are then copied into the Text of
    ''' TxtMoneda25 and TxtMoneda26.
    ''' </summary>
    Private Sub MonedaCotizacionRecibo()
        Try
            Dim dsMoneda As New DataSet
            dsMoneda = sentFuncion.Moneda_Cotizacion(Principal.EmpCodigo, TextBox6.Tag, TextBox9.Text)
            ' Old bindings are cleared first because adding a second binding for the same property
            ' raises an error.
            TxtMoneda25.DataBindings.Clear()
            TxtMoneda26.DataBindings.Clear()

            cot1compra.DataBindings.Clear()
            cot1venta.DataBindings.Clear()
            cot2compra.DataBindings.Clear()
            cot2venta.DataBindings.Clear()


            cot1compra.DataBindings.Add(New Binding("Tag", dsMoneda, "Table.Cotizacion1Compra"))
            TxtMoneda25.DataBindings.Add(New Binding("Tag", dsMoneda, "Table.Cotizacion1Venta"))
            cot2compra.DataBindings.Add(New Binding("Tag", dsMoneda, "Table.Cotizacion2Compra"))
            TxtMoneda26.DataBindings.Add(New Binding("Tag", dsMoneda, "Table.Cotizacion2Venta"))

            cot1compra.Checked = True
            TxtMoneda25.Text = TxtMoneda25.Tag
            TxtMoneda25.TextoSQL(TxtMoneda25.Text)
            cot2compra.Checked = True
            TxtMoneda26.Text = TxtMoneda26.Tag
            TxtMoneda26.TextoSQL(TxtMoneda26.Text)
        Catch ex As Exception


        Finally
            ' A Tag of 0 on either selling-rate field means no rate was found for that date, so
            ' the user is asked to load one.
            If TxtMoneda26.Tag = 0 Or TxtMoneda25.Tag = 0 Then
                Mensaje("No existe una cotización cargada para la fecha " & TextBox9.Text & " , por favor ingrese una")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Works out how many decimal places the receipt's amounts use. It reads DECIMALES for the
    ''' currency from MONEDA. A stored 0 gives 0; any other value gives the company-wide
    ''' Principal.CANDECIMALESIMPORTE.
    ''' </summary>
    Private Function DecimalMoneda(ByVal CODMONEDA As Long) As Long
        Dim cantdecimales As Integer
        Dim CANDEC As Integer
        CANDEC = sentFuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", CODMONEDA, Principal.EmpCodigo)

        If CANDEC = 0 Then
            cantdecimales = CANDEC
        Else
            cantdecimales = CInt(Principal.CANDECIMALESIMPORTE)
        End If
        Return cantdecimales
    End Function

#Region " Procedimientos Generales de Botones, de Barra de herramientas "

    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()

    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Grabar()

    End Sub
    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click

        Cancelar()
    End Sub
    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click

        Eliminar()
    End Sub
    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click

        Primero()
    End Sub
    Private Sub cmdAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click

        Anterior()
    End Sub
    Private Sub cmdSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click

        Siguiente()
    End Sub
    Private Sub cmdUltimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click

        Ultimo()
    End Sub
    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click

        Buscar()
    End Sub

#End Region

#Region " Procedimientos de Botones"
    ''' <summary>
    ''' Prepares a blank receipt. It clears the controls and rebuilds the payment-form, invoice and
    ''' cheque tables and their grid styles before binding each grid. The toolbar is disabled so
    ''' only save or cancel apply.
    ''' </summary>
    Public Sub Nuevo()
        Try
            Limpiar()
            crearTablaFormaPago()
            MakeStyleFormaPago()
            myDataSet = New DataSet("detFormaPago")
            dgformas.DataSource = detFormaPago
            MakeTableFacturas()
            MakeStyleFacturas()
            myDataSet2 = New DataSet("detFactura")
            dgFacturas.DataSource = detFactura
            MakeTablaCheque()
            MakeStyleCheque()
            myDataSet = New DataSet("detCheque")
            DgCheque.DataSource = detCheque
            DeshabilitarBotones()
            cmdGrabar.Text = "&Grabar"
            ' The default currency is only loaded when the user hasn't already picked one.
            If TextBox6.Text.Length = 0 Then
                MonedaPredeterminada()
            End If
            TextBox2.Focus()

        Catch ex As Exception
        Finally

        End Try

    End Sub

    Public Sub Modificar()
        Try

            TextBox2.Focus()
            DeshabilitarBotones()
            ' This caption puts the form in modification mode; Grabar and Cancelar test the exact
            ' text.
            cmdGrabar.Text = "&Grabar Mod."
        Catch ex As Exception
        Finally
        End Try

    End Sub
    ''' <summary>
    ''' Checks the header fields in screen order and stops at the first missing one, focusing it. It
    ''' then checks the payment detail and, for receipts of type "1", that the invoices match the
    ''' receipt total. New receipts go through Insertar_Recibo.
    ''' </summary>
    Public Sub Grabar()
        ' The first entry of CheckedListBox1 marks the receipt as type "1", which requires
        ' invoices; any other selection gives type "0".
        If CheckedListBox1.SelectedIndex = 0 Then
            TextBox12.Text = "1"
        Else
            TextBox12.Text = "0"
        End If

        If TextBox2.Text.Length = 0 Then
            Mensaje("Ingrese código de Sucursal")
            TextBox2.Focus()
            Exit Sub
        End If

        If TextBox3.Text.Length = 0 Then
            Mensaje("Ingrese código de Proveedor")
            TextBox3.Focus()
            Exit Sub
        End If

        If TextBox4.Text.Length = 0 Then
            Mensaje("Ingrese Tipo de Comprobante")
            TextBox4.Focus()
            Exit Sub
        End If

        If TextBox5.Text = "" Then
            Mensaje("Ingrese Número de Comprobante")
            TextBox5.Focus()
            Exit Sub
        End If

        If TextBox6.Text.Length = 0 Then
            Mensaje("Ingrese Código de Moneda")
            TextBox6.Focus()
            Exit Sub
        End If

        If TxtMoneda1.Text.Length = 0 Then
            Mensaje("Ingrese Importe")
            TxtMoneda1.Focus()
            Exit Sub
        End If
        If TextBox9.Text.Length = 0 Then
            Mensaje("Ingrese Fecha de Pago")
            TextBox9.Focus()
            Exit Sub
        End If

        ' An empty TxtMoneda8 is treated as 0. A negative value stops the save because the payment
        ' forms exceed the receipt amount.
        If TxtMoneda8.Text.Length = 0 Then
            TxtMoneda8.Text = 0
        Else
            If CDec(TxtMoneda8.Text) < 0 Then
                Mensaje("Verifique Forma de Pago menor al del recibo")
                TxtMoneda1.Focus()
                Exit Sub
            End If
        End If

        ' At least one form of payment is required. The payment-form panel is shown so the user
        ' can add it.
        If detFormaPago.Rows.Count = 0 Then
            Mensaje("Ingrese la Forma de Pago")
            PanelFP.Visible = True
            Panelcheque.Visible = False
            PanelDebitos.Visible = False
            TextBox17.Focus()
            Exit Sub
        End If

        ' Only type "1" receipts must list invoices and have them add up to the receipt amount.
        If TextBox12.Text = "1" Then
            If detFactura.Rows.Count = 0 Then
                Mensaje("Ingrese las Facturas a Pagar")
                PanelFP.Visible = False
                Panelcheque.Visible = False
                PanelDebitos.Visible = True
                TextBox17.Focus()
                Exit Sub
            End If

            Dim importeRecibo As Decimal
            Dim importeComprobantes As Decimal
            Dim importeDebitos As Decimal
            Dim importeComparar As Decimal

            importeRecibo = CDec(TxtMoneda1.Text)
            importeComprobantes = CDec(TxtMoneda14.Text)
            importeDebitos = CDec(TxtMoneda12.Text)
            ' The comparison uses the invoice total alone. For example, a receipt of 1500.00 with
            ' invoices totalling 1500.00 passes, while invoices of 1499.99 stop the save.
            importeComparar = importeComprobantes

            If importeRecibo <> importeComparar Then
                Mensaje("Total de Comprobantes a pagar es distinto al importe Total del recibo")
                PanelFP.Visible = False
                Panelcheque.Visible = False
                PanelDebitos.Visible = True
                TextBox17.Focus()
                Exit Sub
            End If
        End If

        ' A code already in TextBox1 that also exists in PAGANZAS means the receipt was stored
        ' already, so it isn't inserted twice.
        If TextBox1.Text.Length <> 0 Then
            If sentFuncion.Validar_Tabla("CODPAGANZAS", "PAGANZAS", "CODPAGANZAS", TextBox1.Text, Principal.EmpCodigo) = TextBox1.Text Then
                Mensaje("Comprobante ya Existe")
                Exit Sub
            End If
        End If

        ' Only the "&Grabar" caption leads to an insert. Insertar_Recibo returns the new receipt
        ' code into TextBox1, and a value above 0 is taken as success.
        If cmdGrabar.Text = "&Grabar" Then
            TextBox1.Text = ZenriTro.Insertar_Recibo _
            (Principal.UsuCodigo, CLng(TextBox2.Tag), Principal.EmpCodigo, CLng(TextBox4.Tag), TextBox5.Text, TextBox12.Text, _
            TextBox9.Text, TxtMoneda2.TxtMonedaBase, CLng(TextBox6.Tag), TxtMoneda25.TxtMonedaBase, TxtMoneda26.TxtMonedaBase, CLng(TextBox3.Tag), detFormaPago, detFactura, detCheque, cantdecimalRecibo, TxtMoneda8.TxtMonedaBase, TxtMoneda1.TxtMonedaBase, TextBox16.Text)
            If CDbl(TextBox1.Text) > 0 Then
                Mensaje("Registro guardado correctamente")
            Else
                Mensaje("El registro no se ha guardado")
                Limpiar()
            End If
        End If


        ' Clearing the form, re-enabling the toolbar and setting CargarDatos means the next
        ' navigation re-reads the list, so it includes any new receipt.
        Limpiar()
        HabilitarBotones()
        CargarDatos = True
    End Sub

    ''' <summary>
    ''' Returns the form to browse mode, dropping any new or modified data on screen. The next
    ''' navigation reloads from the database.
    ''' </summary>
    Public Sub Cancelar()
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        End If
        TextBox2.ReadOnly = False
        Limpiar()
        Me.cmdNuevo.Focus()
        HabilitarBotones()

        CargarDatos = True
    End Sub

    ''' <summary>
    ''' Deletion is refused if the receipt already appears in an accounting entry proposal
    ''' (MOVIASIENTOMOVI). It is also refused for an advance payment (type "0") with invoices
    ''' applied, or when a credit note references it. Only after these checks does the user confirm.
    ''' </summary>
    Public Sub Eliminar()
        ' Val turns the receipt code text into a number for the query; an empty code becomes 0.
        If sentFuncion.Maximo("CODPAGANZAS", "MOVIASIENTOMOVI WHERE CODPAGANZAS = " & Val(TextBox1.Text) & " ") > 0 Then
            Mensaje("Este comprobante no se puede eliminar porque ya fue generado como Propuesta de Asiento")
        Else
            If TextBox12.Text = "0" Then
                If detFactura.Rows.Count > 0 Then
                    Mensaje("Comprobante no se puede Eliminar-Pago en Avance Aplicado")
                    Exit Sub
                End If
            End If

            If sentFuncion.Maximo("CODPAGANZAS", "PAGONOTACREDITO WHERE CODPAGANZAS = " & Val(TextBox1.Text) & " ") > 0 Then
                Mensaje("Este Pago no se puede Eliminar, posee Nota de Credito")
            Else
                Dim frmMensajes As New frmMensaje
                frmMensajes.lblMensaje.Text = "Esta seguro de eliminar?"
                frmMensajes.ShowDialog()
                If frmMensajes.DialogResult = Windows.Forms.DialogResult.Yes Then
                    ' The full header, including rates, date and amount, is passed along with the
                    ' applied invoices. ZenriTro.Eliminar returns True on success.
                    If ZenriTro.Eliminar(TextBox1.Text, _
                       detFactura, _
                       TextBox2.Tag, _
                       Principal.EmpCodigo, _
                       TextBox3.Tag, _
                       TextBox4.Tag, _
                       TextBox5.Text, _
                       TextBox6.Tag, _
                       TxtMoneda25.TxtMonedaBase, _
                       TxtMoneda26.TxtMonedaBase, _
                       Principal.UsuCodigo, _
                       TextBox9.Text, _
                       TxtMoneda1.TxtMonedaBase) Then
                        Mensaje("Registro Eliminado")
                        Limpiar()
                        ' Forces a reload so the deleted receipt disappears from navigation.
                        CargarDatos = True
                    Else
                        Mensaje("Registro No fue Eliminado")
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Each navigation method first makes sure ds is loaded, then moves the binding position on its
    ''' "Table" and redraws the current receipt.
    ''' </summary>
    Public Sub Primero()
        VerificarDatos()
        Me.BindingContext(ds, "Table").Position = 0
        AsignarDataBinds(ds)

    End Sub

    Public Sub Anterior()
        VerificarDatos()
        Me.BindingContext(ds, "Table").Position -= 1
        AsignarDataBinds(ds)
    End Sub

    Public Sub Siguiente()
        VerificarDatos()
        Me.BindingContext(ds, "Table").Position += 1
        AsignarDataBinds(ds)
    End Sub

    Public Sub Ultimo()
        VerificarDatos()
        Me.BindingContext(ds, "Table").Position = Me.BindingContext(ds, "Table").Count - 1
        AsignarDataBinds(ds)
    End Sub

    ''' <summary>
    ''' Opens the generic lookup over receipts joined to comprobante type and supplier, filtered by
    ''' company. The choice comes back in Campo_clave_tablas.
    ''' </summary>
    Public Sub Buscar()
        Limpiar()
        TextBox2.Focus()
        VerificarDatos()

        Buscar_Tabla(" TIPOCOMPROBANTE TC, PAGANZAS P , PROVEEDOR PR ", "CONVERT(VARCHAR(10),FECHAPAGO,103) +' / '+RTRIM(TC.DESCOMPROBANTE)", "DISTINCT P.CODPAGANZAS", "P.NUMCOMPROBANTE", "Buscar Paganzas", _
                                " PR.CODPROVEEDOR = P.CODPROVEEDOR  AND TC.CODCOMPROBANTE = P.CODCOMPROBANTE AND P.CODEMPRESA = ", "", "", "RTRIM(PR.APELLIDO) + ', ' + RTRIM(PR.NOMBRE)", "Proveedor", "", "", "", "", "", "", "")

        ' A value of 0 means nothing was chosen, so the form stays cleared.
        If Campo_clave_tablas <> 0 Then
            TextBox1.Text = Campo_clave_tablas
            AsignarDataBindsBuscar(Campo_clave_tablas)
        End If
    End Sub

    ''' <summary>
    ''' Reloads the receipt list into ds only when CargarDatos is set, then clears the flag so later
    ''' moves reuse it.
    ''' </summary>
    Public Sub VerificarDatos()
        If CargarDatos Then
            'REALIZA LA CARGA DE DATOS
            ds.Clear()
            ds = ZenriTro.DsRecorrerCodigo(Principal.EmpCodigo, 0, 1)
            AsignarDataBinds(ds)
            CargarDatos = False

        End If
    End Sub

    ''' <summary>
    ''' Shows the receipt at the current position of ds. It binds TextBox1 to the receipt code and
    ''' then reads that receipt's full detail into myDataSet. The remaining controls, grids and
    ''' totals are filled from that detail.
    ''' </summary>
    Private Sub AsignarDataBinds(ByVal ds As DataSet)

        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TextBox15.DataBindings.Clear()
        TextBox16.DataBindings.Clear()
        TextBox9.DataBindings.Clear()
        TextBox12.DataBindings.Clear()
        label9.DataBindings.Clear()
        label10.DataBindings.Clear()
        label11.DataBindings.Clear()
        label12.DataBindings.Clear()
        TxtMoneda25.DataBindings.Clear()
        TxtMoneda26.DataBindings.Clear()

        TextBox1.DataBindings.Add(New Binding("Text", ds, "Table.CODPAGANZAS"))
        ' An empty code means ds has no rows; the other controls are left unbound and empty.
        If TextBox1.Text.Length = 0 Then Exit Sub
        myDataSet.Dispose()
        myDataSet.Clear()
        myDataSet = ZenriTro.DsRecorrerDescripcion(CLng(Val(TextBox1.Text)), Principal.EmpCodigo)
        TextBox2.DataBindings.Add(New Binding("Text", myDataSet, "Table.NUMSUCURSAL"))
        TextBox2.DataBindings.Add(New Binding("tag", myDataSet, "Table.CODSUCURSAL"))
        Label9.DataBindings.Add(New Binding("Text", myDataSet, "Table.DESSUCURSAL"))
        TextBox3.DataBindings.Add(New Binding("Text", myDataSet, "Table.NUMPROVEEDOR"))
        TextBox3.DataBindings.Add(New Binding("Tag", myDataSet, "Table.CODPROVEEDOR"))
        label10.DataBindings.Add(New Binding("Text", myDataSet, "Table.NOMBREPROVEEDOR"))
        TextBox4.DataBindings.Add(New Binding("Text", myDataSet, "Table.NUMTIPOCOMPRO"))
        TextBox4.DataBindings.Add(New Binding("Tag", myDataSet, "Table.CODCOMPROBANTE"))
        Label11.DataBindings.Add(New Binding("Text", myDataSet, "Table.DESCOMPROBANTE"))
        TextBox5.DataBindings.Add(New Binding("Text", myDataSet, "Table.NUMCOMPROBANTE"))
        TextBox6.DataBindings.Add(New Binding("Text", myDataSet, "Table.NUMMONEDARECIBO"))
        TextBox6.DataBindings.Add(New Binding("Tag", myDataSet, "Table.MONEDARECIBO"))
        TxtMoneda25.DataBindings.Add(New Binding("Text", myDataSet, "Table.COTIZACION1MR"))
        TxtMoneda26.DataBindings.Add(New Binding("Text", myDataSet, "Table.COTIZACION2MR"))
        label12.DataBindings.Add(New Binding("Text", myDataSet, "Table.DESMONEDARECIBO"))
        TxtMoneda1.DataBindings.Add(New Binding("Text", myDataSet, "Table.IMPORTERECIBONETO"))
        TxtMoneda2.DataBindings.Add(New Binding("Text", myDataSet, "Table.TOTALDESCUENTO"))
        TextBox9.DataBindings.Add(New Binding("Text", myDataSet, "Table.FECHAPAGO"))
        TextBox12.DataBindings.Add(New Binding("Text", myDataSet, "Table.TIPPAGO"))
        TxtMoneda3.DataBindings.Add(New Binding("Text", myDataSet, "Table.SALDOMONEDARECIBO"))
        TextBox16.DataBindings.Add(New Binding("Text", myDataSet, "Table.NROORDEN"))

        ' Clearing these bindings right after adding them keeps the values already pushed into the
        ' controls while detaching them from myDataSet. TextoSQL then receives each value as it
        ' stands.
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda25.DataBindings.Clear()
        TxtMoneda26.DataBindings.Clear()

        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TxtMoneda25.TextoSQL(TxtMoneda25.Text)
        TxtMoneda26.TextoSQL(TxtMoneda26.Text)

        ' The decimal count must be known before the payment and invoice detail are loaded and
        ' totalled.
        cantdecimalRecibo = DecimalMoneda(TextBox6.Tag)
        CargarFormadePago()
        CargarFacturaAfectada()
        TotalFP()
        TotalFacturas()

        ' The payroll sheet comes from the payment order number (TextBox16). ISNULL(MAX(...),0)
        ' yields 0 when there is no matching order or sheet, so TextBox15 then shows 0.
        codplanilla = Funcion.ExecuteScalar("SELECT ISNULL(MAX(CODPLANILLA),0) AS maximo FROM ORDENPAGO where NROORDEN =" & Val(TextBox16.Text) & " ")
        numplanilla = Funcion.ExecuteScalar("SELECT ISNULL(MAX(NUMPLANILLA),0) AS maximo FROM PLANILLA where CODPLANILLA =" & codplanilla & " ")

        TextBox15.Text = numplanilla
        TextBox15.Tag = codplanilla


    End Sub


#End Region

End Class
End Namespace
