' Keyboard and navigation logic for the loan request form. Enter moves focus along a fixed chain
' of fields, '*' opens a lookup and '+' opens a quick-create dialog. Record navigation moves the
' BindingContext position of dtCodigo and then reloads the selected request. A request loads by
' fetching its detail row into dtDescripcion, binding the controls to it, running the currency and
' related-data routines, and then clearing every binding. After that the controls hold plain
' values, and edits no longer write back to the table.
Imports SentSolicitudPrestamoCliente
Namespace Prestamos
Partial Public Class SolicitudPrestamoNuevo
    Inherits MetroFramework.Forms.MetroForm

    ''' <summary>
    ''' Makes the code, currency and exchange-rate fields editable again and re-enables the buttons.
    ''' The save button's caption marks the mode: "&amp;Grabar Mod." means an existing record was
    ''' being modified, so only the caption is restored and the loaded values stay on screen. Any
    ''' other caption means a new entry, so the form is cleared and VerificarDatos runs again.
    ''' </summary>
    Private Sub Cancelar()
        TextBox1.ReadOnly = False
        TextBox8.ReadOnly = False
        TxtMoneda6.ReadOnly = False
        HabilitarBotones()
        cmdNuevo.Focus()
        CargarDatos = True
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        Else
            Limpiar()
            VerificarDatos()
        End If
    End Sub

    Private Sub Eliminar()

        ' Runs only when TextBox1.Tag holds a nonzero request code, which a navigation or search
        ' load sets; an unsaved new entry has nothing to delete.
        If Not Val(TextBox1.Tag) = 0 Then
            Dim frm As New frmMensaje
            frm.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
            frm.ShowDialog()

            ' Nothing is sent to the database unless the confirmation dialog closes with Yes.
            If frm.DialogResult = DialogResult.Yes Then
                ' The delete call receives the request code and number, date, client code, the
                ' amounts as base-format text, the session user, company and branch, the currency
                ' code and the exchange rate. Its Boolean result picks the form reset or the
                ' failure message.
                If sentSolicitud.Eliminar(TextBox1.Tag, Val(TextBox1.Text), Fecha1.FechaCadena, TextBox3.Tag, TxtMoneda1.TxtMonedaBase, TextBox5.Text, UsuCodigo, EmpCodigo, SucCodigo, TextBox8.Tag, TxtMoneda6.TxtMonedaBase, TxtMoneda3.TxtMonedaBase) Then
                    Limpiar()
                    CargarDatos = True
                    VerificarDatos()
                    Mensaje("Registro Eliminado")
                Else
                    Mensaje("Registro no fue Eliminado")
                End If
            End If

        End If

        ' Focus returns to the New button on every path, including when nothing was deleted.
        cmdNuevo.Focus()
    End Sub

    ''' <summary>
    ''' Each navigation method calls VerificarDatos first, then moves the dtCodigo position, then
    ''' AsignarDataBinds reloads the request under the new position.
    ''' </summary>
    Private Sub Primero()
        VerificarDatos()
        BindingContext(dtCodigo).Position = 0
        AsignarDataBinds()
    End Sub

    Private Sub Anterior()
        VerificarDatos()
        ' The binding manager keeps Position inside the list, so on the first row a step back
        ' leaves Position at 0 and the same request is simply reloaded. Siguiente on the last row
        ' behaves the same way.
        BindingContext(dtCodigo).Position -= 1
        AsignarDataBinds()
    End Sub

    Private Sub Siguiente()
        VerificarDatos()
        BindingContext(dtCodigo).Position += 1
        AsignarDataBinds()
    End Sub

    Private Sub Ultimo()
        VerificarDatos()
        ' The last row is Count - 1, so with 5 codes the position becomes 4.
        BindingContext(dtCodigo).Position = BindingContext(dtCodigo).Count - 1
        AsignarDataBinds()
    End Sub

    Private Sub Buscar()
        ' Lists requests joined to their clients, showing the client name, the request number as
        ' text, the amount rounded to the decimals of the current currency field, and the date in
        ' SQL Server style 103 (dd/mm/yyyy). Only rows not flagged as deleted are listed, and the
        ' filter ends in a company condition.
        MdBuscador.Buscar_Tabla("PRESTAMOSOLICITUD ASD INNER JOIN PRESTAMOCLIENTE ASO ON ASD.CODCLIENTE = ASO.CODCLIENTE", "RTRIM(RTRIM(ASO.APELLIDO)+' '+RTRIM(ASO.NOMBRE))", "CODSOLICITUD", "CONVERT(VARCHAR(18),NUMSOLICITUD)", "Buscar Solicitud", "ASD.ELIMINADO = 0 AND ASD.CODEMPRESA = ", "", "", "ROUND(ASD.IMPORTE, " & TxtMoneda1.TxtMonedaDecimales & ")", "Importe", "CONVERT(VARCHAR(10), ASD.FECHASOLICITUD, 103)", "Fecha", "", "", "", "", "")
        ' A key of 0 is treated as no selection, so the form keeps whatever it showed.
        If Not MdBuscador.Campo_clave_tablas = 0 Then
            TextBox1.Tag = MdBuscador.Campo_clave_tablas
            AsignarDataBindsBuscar(MdBuscador.Campo_clave_tablas)
        End If
    End Sub

    ''' <summary>
    ''' Adding a second binding for the same property of a control throws, so every load calls this
    ''' first. The same call at the end of a load detaches the controls from dtDescripcion.
    ''' </summary>
    Private Sub LimpiarDatabinds()

        DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        Fecha1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        Label5.DataBindings.Clear()
        TxtMoneda1.DataBindings.Clear()
        txtPorcentaje.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda6.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        TextBox8.DataBindings.Clear()
        Label11.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        Label17.DataBindings.Clear()
        Label27.DataBindings.Clear()
        Label33.DataBindings.Clear()
        TextBox7.DataBindings.Clear()
        TextBox9.DataBindings.Clear()
        TextBox10.DataBindings.Clear()
        TxtMoneda4.DataBindings.Clear()
        ComboBox1.DataBindings.Clear()
        lblIva.DataBindings.Clear()
        lblInteres.DataBindings.Clear()
        lblCuota.DataBindings.Clear()
        lblPorcentaje.DataBindings.Clear()
        lblMontoRetirar.DataBindings.Clear()
        lblIva.DataBindings.Clear()
    End Sub

    ''' <summary>
    ''' The request code is taken from the current dtCodigo row by binding TextBox1.Tag to
    ''' CODSOLICITUD. Val(TextBox1.Tag) is then read right away, so it relies on the binding filling
    ''' the Tag at once.
    ''' </summary>
    Private Sub AsignarDataBinds()
        LimpiarDatabinds()
        TextBox1.DataBindings.Add(New Binding("Tag", dtCodigo, "CODSOLICITUD"))
        ' The previous detail rows are emptied before the variable points to the newly fetched
        ' table.
        dtDescripcion.Rows.Clear()
        dtDescripcion = sentSolicitud.DsRecorrerDescripcionNuevo(Val(TextBox1.Tag))
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSOLICITUD"))
        Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHASOLICITUD"))
        TextBox3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCLIENTE"))
        TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCLIENTE"))
        Label5.DataBindings.Add(New Binding("Text", dtDescripcion, "CLIENTE"))
        TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "MONTOSOLICITADO"))
        TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "PLAZO"))
        ComboBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "TIPOPLAZO"))
        TextBox8.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
        TextBox8.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))
        Label11.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMONEDA"))
        TxtMoneda6.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION1"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "OBSERVACION"))
        TextBox6.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTIPOPRESTAMO"))
        TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTIPOPRESTAMO"))
        Label17.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTIPOPRESTAMO"))
        TextBox10.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTIPOCREDITO"))
        TextBox10.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTIPOCREDITO"))
        Label33.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTIPOCREDITO"))
        TextBox9.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMETODOAMORTIZACION"))
        TextBox9.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMETODOAMORTIZACION"))
        Label27.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMETODOAMORTIZACION"))
        TxtMoneda4.DataBindings.Add(New Binding("Text", dtDescripcion, "GASTOADMINISTRATIVO"))
        ' The return value of Ponerpuntos is not stored here, so TxtMoneda4 keeps the bound text.
        funcion.Ponerpuntos(TxtMoneda4.Text)
        TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "CUOTAS"))
        lblPorcentaje.DataBindings.Add(New Binding("Text", dtDescripcion, "PORINTERES"))

        ' This parses as (ComboBox1.Tag = "") = False, so a stored TIPOPLAZO selects the matching
        ' item by value, and an empty one falls back to the first item.
        If ComboBox1.Tag = "" = False Then
            ComboBox1.SelectedValue = ComboBox1.Tag
        Else
            ComboBox1.SelectedIndex = 0
        End If

        ' txtPorcentaje shows twelve times PORINTERES, passed through funcion.Ajuste with 0. For
        ' example, 2.5 gives 30. An empty rate leaves txtPorcentaje unchanged.
        If Not lblPorcentaje.Text = "" Then
            txtPorcentaje.Text = funcion.Ajuste(CDec(lblPorcentaje.Text) * 12, 0)
        End If


        ' These steps run after all the bindings, so they work on the currency, amounts and codes
        ' of the request just loaded. Codeudores and detail lines are loaded last.
        DecimalMoneda()
        MonedaCotizacion()
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)

        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        CargarCodeudor()
        CargarDetalleSolicitud()
        ' Clearing the bindings here leaves the loaded values in the controls as plain values.
        ' Later typing therefore no longer updates dtDescripcion, and the next load can add its
        ' bindings without conflict.
        LimpiarDatabinds()

    End Sub

    ''' <summary>
    ''' Works like AsignarDataBinds, but the request comes from a search key instead of the dtCodigo
    ''' position. TextBox1.Tag is not bound here, because Buscar sets it before calling. Unlike
    ''' AsignarDataBinds, the interest shown here is twelve times PORINTERES without funcion.Ajuste.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)
        LimpiarDatabinds()
        dtDescripcion.Clear()
        dtDescripcion = sentSolicitud.DsRecorrerDescripcionNuevo(parametro)
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSOLICITUD"))
        Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHASOLICITUD"))
        TextBox3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCLIENTE"))
        TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCLIENTE"))
        Label5.DataBindings.Add(New Binding("Text", dtDescripcion, "CLIENTE"))
        TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "MONTOSOLICITADO"))
        TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "PLAZO"))
        ComboBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "TIPOPLAZO"))
        TextBox8.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
        TextBox8.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))
        Label11.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMONEDA"))
        TxtMoneda6.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION1"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "OBSERVACION"))
        TextBox6.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTIPOPRESTAMO"))
        TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTIPOPRESTAMO"))
        Label17.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTIPOPRESTAMO"))
        TextBox10.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTIPOCREDITO"))
        TextBox10.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTIPOCREDITO"))
        Label33.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTIPOCREDITO"))
        TextBox9.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMETODOAMORTIZACION"))
        TextBox9.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMETODOAMORTIZACION"))
        Label27.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMETODOAMORTIZACION"))
        TxtMoneda4.DataBindings.Add(New Binding("Text", dtDescripcion, "GASTOADMINISTRATIVO"))
        funcion.Ponerpuntos(TxtMoneda4.Text)
        TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "CUOTAS"))
        lblPorcentaje.DataBindings.Add(New Binding("Text", dtDescripcion, "PORINTERES"))

        If ComboBox1.Tag = "" = False Then
            ComboBox1.SelectedValue = ComboBox1.Tag
        Else
            ComboBox1.SelectedIndex = 0
        End If

        If Not lblPorcentaje.Text = "" Then
            txtPorcentaje.Text = CDec(lblPorcentaje.Text) * 12
        End If

        DecimalMoneda()
        MonedaCotizacion()
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        CargarCodeudor()
        CargarDetalleSolicitud()
        LimpiarDatabinds()

    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)
        ' Enter (13) moves focus to TextBox9, as do the Up arrow in TextBox1_KeyDown and Enter in
        ' Fecha1.
        If KeyAscii = 13 Then
            TextBox9.Focus()
        End If
        ' Only a null character is swallowed; any other key is left for the text box to handle.
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TextBox9.Focus()
        End If
        ' '*' (42) fills in today's date, converted to text by Visual Basic's default
        ' date-to-string rules, and marks the key handled so the asterisk never reaches the field.
        If KeyAscii = 42 Then
            Fecha1.Text = Today
            e.Handled = True
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress

        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)

        If KeyAscii = 13 Then
            TextBox8.Focus()
        End If

        ' '*' opens the client lookup. On a selection, the Tag receives the client key, the text
        ' receives the client number, and Label5 receives "APELLIDO NOMBRE" read by key with nulls
        ' treated as empty.
        If KeyAscii = 42 Then


            MdBuscador.Buscar_Tabla("PRESTAMOCLIENTE", "APELLIDO", "CODCLIENTE", "NUMCLIENTE", "Buscar Cliente", "ELIMINADO = 0 AND CODEMPRESA = ", "", "", "NOMBRE", "Nombre", "CONVERT(VARCHAR(10),FECHAINGRESO,103)", "Ingreso", "RUC", "RUC", "", "", "")
            If Not MdBuscador.Campo_clave_tablas = 0 Then
                TextBox3.Tag = MdBuscador.Campo_clave_tablas
                TextBox3.Text = MdBuscador.Campo_numero_tablas
                Label5.Text = funcion.Descripcion_Tabla("RTRIM(ISNULL(APELLIDO,''))+' '+RTRIM(ISNULL(NOMBRE,'')) ", "PRESTAMOCLIENTE", "CODCLIENTE", MdBuscador.Campo_clave_tablas, EmpCodigo)
            End If

            e.Handled = True

        End If

        ' '+' (43) opens the quick client dialog, passing 0 when no client number is entered and
        ' the current client key otherwise.
        If KeyAscii = 43 Then
            Dim frm As New ClienteRapido
            If TextBox3.Text = "" Then
                frm.Tag = 0
            Else
                frm.Tag = TextBox3.Tag
            End If

            ' On OK the client number is read back from the dialog's first text box, and the name
            ' is looked up by that number for the company. Any other result clears the client
            ' number, key and name and keeps focus on the client field.
            If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                TextBox3.Text = frm.TextBox1.Text
                Label5.Text = funcion.Descripcion_Tabla("RTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "PRESTAMOCLIENTE", "NUMCLIENTE", TextBox3.Text, EmpCodigo)
                TextBox8.Focus()
            Else
                TextBox3.Text = ""
                TextBox3.Tag = 0
                Label5.Text = ""
                TextBox3.Focus()
            End If


            e.Handled = True
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        Dim KeyAscii As Long

        KeyAscii = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TxtMoneda6.Focus()
        End If

        If KeyAscii = 0 Then e.Handled = True

    End Sub

    Private Sub TxtMoneda6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda6.KeyPress
        Dim KeyAscii As Long

        KeyAscii = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TxtMoneda1.Focus()
        End If

        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TextBox7.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            cmdGrabar.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            ComboBox1.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TextBox4.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Long

        KeyAscii = Asc(e.KeyChar)

        If KeyAscii = 13 Then

            ' Enter adds a codeudor only while the save button is enabled and a codeudor number
            ' has been typed. Focus moves to the interest field either way.
            If cmdGrabar.Enabled And TextBox4.Text.Length > 0 Then
                AgregarCodeudor()
            End If
            txtPorcentaje.Focus()
        End If

        If KeyAscii = 42 Then

            ' The codeudor lookup shows only the combined name, and Label7 takes the description
            ' the lookup returns.
            MdBuscador.Buscar_Tabla("PRESTAMOCODEUDOR", "LTRIM(RTRIM(ISNULL(APELLIDO, '')) + ' ' + RTRIM(ISNULL(NOMBRE, '')))", "CODCODEUDOR", "NUMCODEUDOR", "Buscar Codeudor", "ELIMINADO = 0 AND CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
            If Not MdBuscador.Campo_clave_tablas = 0 Then
                TextBox4.Tag = MdBuscador.Campo_clave_tablas
                TextBox4.Text = MdBuscador.Campo_numero_tablas
                Label7.Text = MdBuscador.Campo_descripcion_tablas
            End If

            ' Resetting KeyAscii to 0 skips the '+' branch below and lets the final check set
            ' e.Handled, so the '*' is never typed into the field.
            KeyAscii = 0

        End If

        If KeyAscii = 43 Then

            ' Same pattern as the quick client dialog: Tag 0 when no number is entered, the
            ' current key otherwise. Focus stays on the codeudor field whether the dialog is
            ' accepted or cancelled.
            Dim frm As New CodeudorRapido
            If TextBox4.Text = "" Then
                frm.Tag = 0
            Else
                frm.Tag = TextBox4.Tag
            End If
            If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                TextBox4.Text = frm.TextBox1.Text
                Label7.Text = funcion.Descripcion_Tabla("RTRIM(RTRIM(ISNULL(APELLIDO, ''))+' '+RTRIM(ISNULL(NOMBRE, '')))", "PRESTAMOCODEUDOR", "NUMCODEUDOR", TextBox4.Text, EmpCodigo)
                TextBox4.Focus()
            Else
                TextBox4.Text = ""
                TextBox4.Tag = 0
                Label7.Text = ""
                TextBox4.Focus()
            End If

            e.Handled = True
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Long

        KeyAscii = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TextBox10.Focus()
        End If
        If KeyAscii = 42 Then

            ' The loan type lookup passes no filter, so it does not limit types by company or
            ' deleted flag.
            MdBuscador.Buscar_Tabla("TIPOPRESTAMO", "DESTIPOPRESTAMO", "CODTIPOPRESTAMO", "NUMTIPOPRESTAMO", "Buscar Tipo de Préstamo", "", "", "", "", "", "", "", "", "", "", "", "")

            If Not MdBuscador.Campo_clave_tablas = 0 Then
                TextBox6.Tag = MdBuscador.Campo_clave_tablas
                TextBox6.Text = MdBuscador.Campo_numero_tablas
                Label17.Text = MdBuscador.Campo_descripcion_tablas
            End If
            ' As in the codeudor handler, zeroing KeyAscii makes the final check swallow the '*'.
            KeyAscii = 0
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TextBox5.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub ComboBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox1.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            ' Enter calls the txtPorcentaje change handler directly with Nothing arguments before
            ' moving on to the administrative cost field, so that handler must not use its sender
            ' or event arguments.
            txtPorcentaje_TextChanged(Nothing, Nothing)
            TxtMoneda4.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The arrow keys give a second way to move between fields: Up returns to TextBox9 and Down
    ''' goes on to the date.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode

            Case Keys.Up
                TextBox9.Focus()

            Case Keys.Down
                Fecha1.Focus()

        End Select
    End Sub

    ''' <summary>
    ''' Up moves focus to TextBox10 and Down to the currency field, alongside the Enter behaviour in
    ''' TextBox3_KeyPress.
    ''' </summary>
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode

            Case Keys.Up
                TextBox10.Focus()

            Case Keys.Down
                TextBox8.Focus()

            Case Keys.F1
                MdBuscador.Buscar_Tabla("PRESTAMOCABECERA PC INNER JOIN PRESTAMOCLIENTE C ON PC.CODCLIENTE = C.CODCLIENTE INNER JOIN EMPRESA E ON PC.CODEMPRESA = E.CODEMPRESA " &
                                      " WHERE PC.ELIMINADO = 0 AND PC.SALDOCAPITAL > 0 AND PC.SALDOINTERES > 0 " &
                                      " AND C.NUMCLIENTE = '" & TextBox3.Text.Trim.Replace("'", "''") & "' " &
                                      " UNION ALL SELECT PS.CODPRESTAMO AS CODIGO, RTRIM(PS.NUMPRESTAMO) AS NUMCODIGO, CONVERT(VARCHAR(10),PS.FECHAENTREGA,103) AS DESCRIPCION, " &
                                      " ROUND(PS.SALDOCAPITAL + PS.SALDOINTERES,0) AS CAMPO1, RTRIM(E.NOMFANTASIA) AS CAMPO2 FROM ASOCIACIONPRESTAMOCAB PS INNER JOIN ASOCIACIONSOCIOS S " &
                                      " ON PS.CODSOCIO = S.CODSOCIO INNER JOIN EMPRESA E ON PS.CODEMPRESA = E.CODEMPRESA " &
                                      " WHERE PS.ELIMINADO = 0 " &
                                      " AND PS.SALDOCAPITAL > 0 AND PS.SALDOINTERES > 0" &
                                      " AND S.NUMSOCIO = '" & TextBox3.Text.Trim.Replace("'", "''") & "' /*", "CONVERT(VARCHAR(10),PC.FECHAENTREGA,103)", "PC.CODPRESTAMO", "PC.NUMPRESTAMO", "Buscar Préstamos Vigentes", "", "*/", "", "ROUND(PC.SALDOCAPITAL + PC.SALDOINTERES,0)", "Saldo", "RTRIM(E.NOMFANTASIA)", "Empresa", "", "", "", "", "")

        End Select

    End Sub

End Class
End Namespace
