' Handles the search, totals and keyboard navigation for the cash-income entry form, a partial
' piece of the Ingreso form. Buscar opens a lookup of existing incomes and hands the chosen key to
' AsignarDataBindsBuscar. That method, like AsignarDataBinds for the key current in dtCodigo,
' reloads dtDescripcion, copies its first row into the header controls through temporary bindings,
' and then calls the loaders for detail, payment forms, cheques and loans. Total recomputes the
' income, collected amount and change from dtDetalle and dtFormaCobro. The KeyPress handlers
' filter keystrokes, move focus on Enter and open a lookup on the asterisk key, storing the chosen
' key in each box's Tag and its number in Text.
Namespace Prestamos
Partial Public Class Ingreso
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lets the user pick a saved income and loads it. Both branches list only non-deleted incomes
    ''' of the current cash box (Principal.NumCaja) dated in the current calendar year or the five
    ''' before it; for a current year Y, rows from Y-5 through Y qualify, which is six calendar
    ''' years. Users whose UsuNivel is 1 see every cashier's incomes, while any other level also
    ''' gets the CODCAJERO = Principal.CodCobrador filter, so they see only their own. The filter
    ''' ends at "P.CODEMPRESA = " with no value, so the lookup helper it is passed to must append
    ''' the company value.
    ''' </summary>
    Private Sub Buscar()
        If UsuNivel = 1 Then
            ' The description column joins the rounded amount with the largest OBSERVACION among
            ' the income's detail rows. With no detail rows that subquery is NULL, and under SQL
            ' Server's default null concatenation the whole column then shows as NULL.
            Call Buscar_TablaCopia("PRESTAMOCAJAINGRESOCAB P INNER JOIN TIPOCOMPROBANTE T ON P.CODCOMPROBANTE = T.CODCOMPROBANTE " &
                               "LEFT OUTER JOIN PRESTAMOCLIENTE CL ON P.CODCLIENTE = CL.CODCLIENTE " &
                               "LEFT OUTER JOIN ASOCIACION A ON P.CODASOCIACION = A.CODASOCIACION " &
                               "LEFT OUTER JOIN ASOCIACIONSOCIOS S ON P.CODSOCIO = S.CODSOCIO ",
                               "RTRIM(ROUND(P.IMPORTE, 2)) + ' ' + (SELECT MAX(RTRIM(PCID.OBSERVACION)) FROM PRESTAMOCAJAINGRESODET PCID WHERE PCID.CODINGRESO = P.CODINGRESO)",
                               "CODINGRESO",
                               "RTRIM(T.NUMTIPOCOMPRO) + ' ' + CAST(P.NUMINGRESO AS VARCHAR)",
                               "Buscar Ingreso",
                               "P.ELIMINADO = 0 AND YEAR(P.FECHAINGRESO) >= (YEAR(GETDATE()) - 5) AND CODCAJA = " & Principal.NumCaja & " AND P.CODEMPRESA = ",
                               "", "", "CONVERT(VARCHAR, P.FECHAINGRESO, 103)", "Fecha",
                               "ISNULL(LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)), '')", "Cliente",
                               "ISNULL(A.DESCRIPCION, '')", "Asociación",
                               "ISNULL(LTRIM(RTRIM(S.APELLIDO) + ' ' + RTRIM(S.NOMBRE)), '')", "Socio", "")

        Else
            Call Buscar_TablaCopia("PRESTAMOCAJAINGRESOCAB P INNER JOIN TIPOCOMPROBANTE T ON P.CODCOMPROBANTE = T.CODCOMPROBANTE " &
                               "LEFT OUTER JOIN PRESTAMOCLIENTE CL ON P.CODCLIENTE = CL.CODCLIENTE " &
                               "LEFT OUTER JOIN ASOCIACION A ON P.CODASOCIACION = A.CODASOCIACION " &
                               "LEFT OUTER JOIN ASOCIACIONSOCIOS S ON P.CODSOCIO = S.CODSOCIO ",
                               "RTRIM(ROUND(P.IMPORTE, 2)) + ' ' + (SELECT MAX(RTRIM(PCID.OBSERVACION)) FROM PRESTAMOCAJAINGRESODET PCID WHERE PCID.CODINGRESO = P.CODINGRESO)",
                               "CODINGRESO",
                               "RTRIM(T.NUMTIPOCOMPRO) + ' ' + CAST(P.NUMINGRESO AS VARCHAR)",
                               "Buscar Ingreso",
                               "P.ELIMINADO = 0 AND YEAR(P.FECHAINGRESO) >= (YEAR(GETDATE()) - 5) AND CODCAJA = " & Principal.NumCaja & " AND CODCAJERO = " & Principal.CodCobrador & " AND P.CODEMPRESA = ",
                               "", "", "CONVERT(VARCHAR, P.FECHAINGRESO, 103)", "Fecha",
                               "ISNULL(LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)), '')", "Cliente",
                               "ISNULL(A.DESCRIPCION, '')", "Asociación",
                               "ISNULL(LTRIM(RTRIM(S.APELLIDO) + ' ' + RTRIM(S.NOMBRE)), '')", "Socio", "")

        End If
        ' A zero or non-numeric key means nothing was chosen, so the form is left as it was.
        ' Otherwise the key is also kept in TextBox1.Tag, and AsignarDataBindsBuscar later reads
        ' it from there into PRUEBA.
        If Val(Campo_clave_tablas) <> 0 Then
            TextBox1.Tag = Campo_clave_tablas
            Call AsignarDataBindsBuscar(Campo_clave_tablas)
        End If
    End Sub
    ''' <summary>
    ''' Recomputes the three footer amounts. Payment amounts are converted to the header currency,
    ''' so the header rate in TxtMoneda1 must be filled before this runs. Example with header rate
    ''' 1: detail amounts 150 and 50 give ingreso 200. Payments of 100 at rate 1 and 3 at rate 40
    ''' give cobro 100 + 120 = 220, and vuelto is 20.
    ''' </summary>
    Private Sub Total()
        ingreso = 0
        For i = 0 To dtDetalle.Rows.Count - 1
            ingreso = ingreso + dtDetalle.Rows(i)("IMPORTE")
        Next
        TxtMoneda3.TextoSQL(ingreso)

        cobro = 0
        For i = 0 To dtFormaCobro.Rows.Count - 1
            ' Each payment is multiplied by its own COTIZACION1 and divided by the header rate, so
            ' payments in different currencies are summed on one scale.
            cobro = cobro + ((dtFormaCobro.Rows(i)("IMPORTE") * dtFormaCobro.Rows(i)("COTIZACION1")) / TxtMoneda1.Text)
        Next
        ' Only the displayed collected amount is rounded to canDecimales. The change on the next
        ' line is taken from the unrounded cobro.
        TxtMoneda4.TextoSQL(Math.Round(cobro, canDecimales))
        vuelto = cobro - ingreso
        TxtMoneda9.TextoSQL(vuelto)
    End Sub

    ''' <summary>
    ''' Locks or unlocks the client, currency and exchange-rate fields. The client and currency
    ''' KeyPress handlers check ReadOnly before opening their lookups, so locking also blocks the
    ''' asterisk search on those boxes.
    ''' </summary>
    Private Sub BloquearCabecera(ByVal estado As Boolean)
        TextBox2.ReadOnly = estado
        TextBox3.ReadOnly = estado
        TxtMoneda1.ReadOnly = estado
    End Sub

    ''' <summary>
    ''' Removes every binding the loaders add. WinForms refuses a second binding to the same control
    ''' property, so this must run before any rebinding. It also runs after the values are copied,
    ''' leaving the controls holding plain values that no longer follow dtDescripcion.
    ''' </summary>
    Private Sub LimpiarDatabinds()
        TextBox8.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox9.DataBindings.Clear()
        TextBox10.DataBindings.Clear()
        Fecha1.DataBindings.Clear()
        Fecha2.DataBindings.Clear()
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda4.DataBindings.Clear()
        TxtMoneda9.DataBindings.Clear()
        Label4.DataBindings.Clear()
        Label33.DataBindings.Clear()
        Label34.DataBindings.Clear()
    End Sub

    ''' <summary>
    ''' Loads the income whose key is current in dtCodigo. It binds TextBox1.Tag to dtCodigo first
    ''' because the next query reads its key from that Tag.
    ''' </summary>
    Private Sub AsignarDataBinds()
        Call LimpiarDatabinds()
        TextBox1.DataBindings.Add(New Binding("Tag", dtCodigo, "CODINGRESO"))
        dtDescripcion.Rows.Clear()
        ' The returned table replaces dtDescripcion. All bindings below read its current row,
        ' which is the first row right after loading.
        dtDescripcion = sentCajaIngreso.DsRecorrerDescripcion(Val(TextBox1.Tag))
        TextBox8.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCOMPROBANTE"))
        TextBox8.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCOMPROBANTE"))
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMINGRESO"))
        PRUEBA = CStr(TextBox1.Tag)

        TextBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCLIENTE"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCLIENTE"))
        Label4.DataBindings.Add(New Binding("Text", dtDescripcion, "CLIENTE"))

        TextBox9.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODASOCIACION"))
        TextBox9.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMASOCIACION"))
        Label33.DataBindings.Add(New Binding("Text", dtDescripcion, "DESASOCIACION"))

        TextBox10.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSOCIO"))
        TextBox10.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSOCIO"))
        Label34.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSOCIO"))

        Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAINGRESO"))
        Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAPROCESO"))
        TextBox3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
        TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))

        ' Runs after the currency code is bound into TextBox3 and before the amount fields are
        ' bound and reformatted, so this order must be kept.
        Call DecimalMoneda()

        TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION1"))
        TxtMoneda2.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION2"))
        TxtMoneda3.DataBindings.Add(New Binding("Text", dtDescripcion, "IMPORTE"))
        TxtMoneda9.DataBindings.Add(New Binding("Text", dtDescripcion, "VUELTOMI"))

        ' Passes each amount box's bound text back through TextoSQL so the values are reformatted
        ' by the control itself before the bindings are dropped.
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TxtMoneda4.TextoSQL(TxtMoneda4.Text)
        TxtMoneda9.TextoSQL(TxtMoneda9.Text)

        ' Reads the first row directly, so the query must return at least one row; an empty result
        ' throws here.
        serieRecibo = dtDescripcion.Rows(0)("SERIE").ToString

        ' Unbinds the header controls before the detail loaders run, so later edits to the
        ' controls do not write back into dtDescripcion.
        Call LimpiarDatabinds()

        ' Detail, payment forms, cheques and loans are loaded only after the header fields are
        ' filled, and the grid is refreshed last.
        CargarDetalle()
        CargarFormaCobro()
        CargarCheque()
        CargarPrestamo()
        MostrarDataGrid()

        cmdNuevo.Focus()
    End Sub

    ''' <summary>
    ''' Same loading sequence as AsignarDataBinds, but the income key comes from the parameter
    ''' instead of the current dtCodigo row. Buscar passes the key chosen in the lookup and has
    ''' already stored it in TextBox1.Tag.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)
        Call LimpiarDatabinds()
        ' Clears the old rows before the query result replaces the table.
        dtDescripcion.Rows.Clear()

        dtDescripcion = sentCajaIngreso.DsRecorrerDescripcion(parametro)
        TextBox8.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCOMPROBANTE"))
        TextBox8.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCOMPROBANTE"))
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMINGRESO"))
        PRUEBA = CStr(TextBox1.Tag)

        TextBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCLIENTE"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCLIENTE"))
        Label4.DataBindings.Add(New Binding("Text", dtDescripcion, "CLIENTE"))

        TextBox9.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODASOCIACION"))
        TextBox9.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMASOCIACION"))
        Label33.DataBindings.Add(New Binding("Text", dtDescripcion, "DESASOCIACION"))

        TextBox10.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSOCIO"))
        TextBox10.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSOCIO"))
        Label34.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSOCIO"))

        Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAINGRESO"))
        Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAPROCESO"))
        TextBox3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
        TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))

        Call DecimalMoneda()

        TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION1"))
        TxtMoneda2.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION2"))
        TxtMoneda3.DataBindings.Add(New Binding("Text", dtDescripcion, "IMPORTE"))
        TxtMoneda9.DataBindings.Add(New Binding("Text", dtDescripcion, "VUELTOMI"))

        ' The SERIE of the first row is read before reformatting, so an empty result fails here
        ' before any amount is touched.
        serieRecibo = dtDescripcion.Rows(0)("SERIE").ToString

        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TxtMoneda4.TextoSQL(TxtMoneda4.Text)
        TxtMoneda9.TextoSQL(TxtMoneda9.Text)
        ' Clears the bindings as the last header step so the copied values stay in the controls
        ' without tracking dtDescripcion.
        Call LimpiarDatabinds()

        CargarDetalle()
        CargarFormaCobro()
        CargarCheque()
        CargarPrestamo()
        MostrarDataGrid()

        cmdNuevo.Focus()
    End Sub

    ''' <summary>
    ''' Key filter for the voucher-type box. Characters missing from StringCadena are zeroed and
    ''' swallowed. Enter moves focus to the income number. An asterisk opens the voucher-type lookup
    ''' and fills Tag with the key and Text with the number.
    ''' </summary>
    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        Dim tecla As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then
                TextBox1.Focus()
            End If
            If tecla = 42 Then
                Call Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO",
                                  "Buscar Comprobante", _
                                  "", "", "", "", "", "", "", "", "", "", "", "")
                If Val(Campo_clave_tablas) <> 0 Then
                    TextBox8.Tag = Campo_clave_tablas
                    TextBox8.Text = Campo_numero_tablas
                End If
                ' The asterisk is swallowed so it never lands in the box, whether or not a value
                ' was picked.
                tecla = 0
            End If
        End If
        If tecla = 0 Then e.Handled = True

    End Sub
    ''' <summary>
    ''' The income number accepts only digits, Backspace (8) and Enter (13). Enter moves focus on to
    ''' the client box.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim tecla As Short = CShort(Asc(e.KeyChar))
        If InStr("0123456789" & Chr(8) & Chr(13), Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then
                TextBox2.Focus()
            End If
        End If
        If tecla = 0 Then e.Handled = True

    End Sub
    ''' <summary>
    ''' Client box. An asterisk opens the client lookup only while the box is editable, limited to
    ''' non-deleted clients.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim tecla As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then
                Fecha1.Focus()
            End If
            If tecla = 42 And TextBox2.ReadOnly = False Then
                Call Buscar_Tabla("PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE))", "CODCLIENTE", "NUMCLIENTE",
                                  "Buscar Socio", _
                                  "ELIMINADO = 0 AND CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
                If Val(Campo_clave_tablas) <> 0 Then
                    TextBox2.Tag = Campo_clave_tablas
                    TextBox2.Text = Campo_numero_tablas
                    ' Fetches the client's full name by key for the company in EmpCodigo and shows
                    ' it beside the number.
                    Label4.Text = funcion.Descripcion_Tabla("LTRIM(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE))", "PRESTAMOCLIENTE", "CODCLIENTE", Campo_clave_tablas, EmpCodigo)
                End If
                tecla = 0
            End If
        End If
        If tecla = 0 Then e.Handled = True

    End Sub
    ''' <summary>
    ''' Association box. Enter moves to the member box, and the asterisk lookup shows non-deleted
    ''' associations only while the box is editable.
    ''' </summary>
    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        Dim tecla As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then
                TextBox10.Focus()
            End If
            If tecla = 42 And TextBox9.ReadOnly = False Then
                Call Buscar_Tabla("ASOCIACION", "DESCRIPCION", "CODASOCIACION", "NUMASOCIACION",
                                  "Buscar Asociación", _
                                  "ELIMINADO = 0 AND CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
                If Val(Campo_clave_tablas) <> 0 Then
                    TextBox9.Tag = Campo_clave_tablas
                    TextBox9.Text = Campo_numero_tablas
                    ' The association lookup's display column is the description itself, so the
                    ' value it returns can be shown directly with no second query.
                    Label33.Text = Campo_descripcion_tablas
                End If
                tecla = 0
            End If
        End If
        If tecla = 0 Then e.Handled = True

    End Sub
    ''' <summary>
    ''' Member box. Enter skips ahead to the income date.
    ''' </summary>
    Private Sub TextBox10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox10.KeyPress
        Dim tecla As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then
                Fecha1.Focus()
            End If
            If tecla = 42 And TextBox10.ReadOnly = False Then
                ' When an association has already been chosen, its key in TextBox9.Tag narrows the
                ' member lookup to that association. Otherwise members of every association are
                ' listed.
                If TextBox9.Tag <> 0 Then
                    Call Buscar_Tabla("ASOCIACIONSOCIOS", "APELLIDO", "CODSOCIO", "NUMSOCIO",
                                  "Buscar Socio", _
                                  " CODASOCIACION = " & TextBox9.Tag & " AND ELIMINADO = 0 AND CODEMPRESA = ", "", "",
                                  "NOMBRE", "Nombre", "CONVERT(VARCHAR(10),FECHAINGRESO,103)", "Ingreso", "CODIGO", "Socio Nº", "", "", "")
                Else
                    Call Buscar_Tabla("ASOCIACIONSOCIOS", "APELLIDO", "CODSOCIO", "NUMSOCIO",
                                  "Buscar Socio", _
                                  " ELIMINADO = 0 AND CODEMPRESA = ", "", "",
                                  "NOMBRE", "Nombre", "CONVERT(VARCHAR(10),FECHAINGRESO,103)", "Ingreso", "CODIGO", "Socio Nº", "", "", "")
                End If
                If Val(Campo_clave_tablas) <> 0 Then
                    TextBox10.Tag = Campo_clave_tablas
                    TextBox10.Text = Campo_numero_tablas
                    ' The lookup's display column is only APELLIDO, so the full surname-plus-name
                    ' label is fetched separately by key.
                    Label34.Text = funcion.Descripcion_Tabla("LTRIM(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE))", "ASOCIACIONSOCIOS", "CODSOCIO", Campo_clave_tablas, EmpCodigo)
                End If

                tecla = 0
            End If
        End If
        If tecla = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Enter on the income date moves to the process date, brings Panel0 to the front, hides the
    ''' other three panels and refreshes the grid.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim tecla As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then
                Fecha2.Focus()
                Panel0.Visible = True
                Panel1.Visible = False
                Panel2.Visible = False
                Panel3.Visible = False
                Call MostrarDataGrid()
            End If
            If tecla = 42 Then
                ' The asterisk shows the date control's Mensaje text in WinPopup1 instead of
                ' opening a lookup. The asterisk is still passed to the control, because tecla is
                ' not reset here.
                Mensaje(Fecha1.Mensaje, WinPopup1)
            End If
        End If
        If tecla = 0 Then e.Handled = True

    End Sub
    ''' <summary>
    ''' Process date. Enter moves to the currency box, and the asterisk shows the control's message
    ''' in the popup.
    ''' </summary>
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim tecla As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then
                TextBox3.Focus()
            End If
            If tecla = 42 Then
                Mensaje(Fecha2.Mensaje, WinPopup1)
            End If
        End If
        If tecla = 0 Then e.Handled = True

    End Sub
    ''' <summary>
    ''' Currency box. An asterisk opens the currency lookup while the box is editable, and Enter
    ''' moves on to the exchange rate.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim tecla As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then
                TxtMoneda1.Focus()
            End If
            If tecla = 42 And TextBox3.ReadOnly = False Then
                Call Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA",
                                  "Buscar Moneda", _
                                  "", "", "", "", "", "", "", "", "", "", "", "")
                If Val(Campo_clave_tablas) <> 0 Then
                    TextBox3.Tag = Campo_clave_tablas
                    TextBox3.Text = Campo_numero_tablas
                End If
                tecla = 0
            End If
        End If
        If tecla = 0 Then e.Handled = True

    End Sub
    ''' <summary>
    ''' Exchange-rate box. It applies only the shared character filter, and Enter moves to the
    ''' concept box.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim tecla As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then
                TextBox4.Focus()
            End If
        End If
        If tecla = 0 Then e.Handled = True

    End Sub
    ''' <summary>
    ''' Concept box. Enter with an empty concept jumps straight to the payment-form button; with a
    ''' concept entered, focus goes to its amount in TxtMoneda5.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim tecla As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then
                If TextBox4.Text = "" Then
                    cmdFormaCobro.Focus()
                Else
                    TxtMoneda5.Focus()
                End If
            End If
            If tecla = 42 Then
                ' The concept lookup lists only rows with CAJA = 1 and shows the chosen
                ' description in Label17.
                Call Buscar_Tabla("PRESTAMOCAJACONCEPTO", "DESCONCEPTO", "CODCONCEPTO", "NUMCONCEPTO",
                              "Buscar Concepto", _
                              "CAJA = 1 AND CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
                If Val(Campo_clave_tablas) <> 0 Then
                    TextBox4.Tag = Campo_clave_tablas
                    TextBox4.Text = Campo_numero_tablas
                    Label17.Text = Campo_descripcion_tablas
                End If
                tecla = 0
            End If
        End If
        If tecla = 0 Then e.Handled = True

    End Sub
    ''' <summary>
    ''' Concept amount. It applies the shared character filter, and Enter moves focus to TextBox5.
    ''' </summary>
    Private Sub TxtMoneda5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda5.KeyPress
        Dim tecla As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then
                TextBox5.Focus()
            End If
        End If
        If tecla = 0 Then e.Handled = True
    End Sub
End Class
End Namespace
