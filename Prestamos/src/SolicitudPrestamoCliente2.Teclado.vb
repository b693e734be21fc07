' Loads one loan request into the form's controls and drives keyboard movement between its fields.
' AsignarDataBinds takes the request key from the current row of dtCodigo, and
' AsignarDataBindsBuscar takes it as an argument. Both fetch the request into dtDescripcion, push
' its columns into the controls through bindings, adjust the rate, the plazo combo and the
' currency fields, and then load the codeudores. The KeyPress handlers map Enter to the next
' field, '*' to a search dialog and '+' to a quick-create dialog, and the KeyDown handlers map the
' arrow keys and F1. Search results come back through the shared Campo_clave_tablas,
' Campo_numero_tablas and Campo_descripcion_tablas values.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports Funcion
Imports MetroFormCustomControls
Imports BD

Namespace Prestamos
Partial Public Class SolicitudPrestamoCliente2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the form from the request selected in dtCodigo, and the order of steps matters. The
    ''' Tag binding must push CODSOLICITUD before Val reads it. The Text bindings must fill the
    ''' controls from the fetched row before the rate, combo and currency steps read those controls.
    ''' </summary>
    Private Sub AsignarDataBinds()
        ' Runs before any Add, because WinForms throws an ArgumentException when a second binding
        ' targets a property that already has one. Each Add below depends on earlier bindings
        ' being gone.
        LimpiarDatabinds()

        ' TextBox1.Tag takes CODSOLICITUD from dtCodigo's current row. It is the only binding to
        ' dtCodigo and supplies the key for the fetch below.
        TextBox1.DataBindings.Add(New Binding("Tag", dtCodigo, "CODSOLICITUD"))

        dtDescripcion.Rows.Clear()
        ' Val turns the Tag into a number and yields 0 for an empty or non-numeric Tag, so the
        ' fetch then receives 0. dtDescripcion is replaced by the fetched table, so every binding
        ' below points at the new one.
        dtDescripcion = sentSolicitud.DsRecorrerDescripcion_ALLAVEX(Val(TextBox1.Tag))

        ' TextBox1 now carries two bindings: Tag from dtCodigo and the visible request number from
        ' dtDescripcion.
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSOLICITUD"))
        Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHASOLICITUD"))

        ' Code fields keep the internal key in Tag and the number the user types in Text. The same
        ' key, number and description pattern repeats below for the currency and the loan type.
        TextBox3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCLIENTE"))
        TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCLIENTE"))
        Label5.DataBindings.Add(New Binding("Text", dtDescripcion, "CLIENTE"))
        TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "MONTOSOLICITADO"))

        ' The stored porinteres lands here unchanged and is converted further down.
        txtPorcentaje.DataBindings.Add(New Binding("Text", dtDescripcion, "porinteres"))
        txtGastosAdministrativos.DataBindings.Add(New Binding("Text", dtDescripcion, "GASTOADMINISTRATIVO"))

        TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "PLAZO"))
        TextBox8.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
        TextBox8.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))
        Label11.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMONEDA"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "OBSERVACION"))
        TextBox6.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTIPOPRESTAMO"))
        TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTIPOPRESTAMO"))
        Label17.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTIPOPRESTAMO"))
        TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "CUOTAS"))
        ' TIPOPLAZO goes into ComboBox1.Tag rather than SelectedValue, so it can be tested for
        ' empty before it is applied.
        ComboBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "TIPOPLAZO"))
        ' The rate kept is the monthly one (lblPorcentaje when saved): the yearly box shows it
        ' times 12, so a stored 1.5 shows 18.0.
        If lblPorcentaje.Text <> "" Then
            ' CDec needs the bound text to parse as a number. The test is made on lblPorcentaje,
            ' not on txtPorcentaje itself.
            txtPorcentaje.Text = (CDec(txtPorcentaje.Text) * 12)
        End If

        ' With a TIPOPLAZO stored, the item with that value is selected; otherwise the first item
        ' is chosen. SelectedIndex 0 requires the combo to hold at least one item, or it throws.
        If Not (ComboBox1.Tag = "") Then
            ComboBox1.SelectedValue = ComboBox1.Tag
        Else
            ComboBox1.SelectedIndex = 0
        End If

        ' These steps run only after every field is filled, so any of them that read the loaded
        ' currency code or the amounts see the new values.
        DecimalMoneda()
        MonedaCotizacion()
        ' Each amount box is passed its own current text.
        TxtMoneda1.TextoSQL((TxtMoneda1.Text))
        TxtMoneda2.TextoSQL((TxtMoneda2.Text))

        CargarCodeudor()
        ' Called again only after all values are pushed and the codeudores are loaded. A control
        ' whose binding is removed keeps the value the binding last set, so the form still shows
        ' the request.
        LimpiarDatabinds()
    End Sub

    ''' <summary>
    ''' Performs the same load as AsignarDataBinds, but the key comes from parametro instead of
    ''' dtCodigo. TextBox1.Tag is not bound here and keeps whatever it held before. The field list
    ''' is written out in both methods, so a column that is added or renamed must be changed in
    ''' both.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)
        LimpiarDatabinds()
        ' dtDescripcion is emptied and then replaced by the table fetched for parametro.
        dtDescripcion.Clear()
        dtDescripcion = sentSolicitud.DsRecorrerDescripcion_ALLAVEX(parametro)

        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSOLICITUD"))
        Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHASOLICITUD"))

        TextBox3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCLIENTE"))
        TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCLIENTE"))
        Label5.DataBindings.Add(New Binding("Text", dtDescripcion, "CLIENTE"))
        TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "MONTOSOLICITADO"))

        txtPorcentaje.DataBindings.Add(New Binding("Text", dtDescripcion, "porinteres"))
        txtGastosAdministrativos.DataBindings.Add(New Binding("Text", dtDescripcion, "GASTOADMINISTRATIVO"))

        TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "PLAZO"))
        TextBox8.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
        TextBox8.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))
        Label11.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMONEDA"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "OBSERVACION"))
        TextBox6.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTIPOPRESTAMO"))
        TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTIPOPRESTAMO"))
        Label17.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTIPOPRESTAMO"))
        TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "CUOTAS"))
        ComboBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "TIPOPLAZO"))
        ' Applies the same monthly-to-yearly display as the other loader, so a stored 2 shows 24.
        If lblPorcentaje.Text <> "" Then
            txtPorcentaje.Text = (CDec(txtPorcentaje.Text) * 12)
        End If

        ' An empty TIPOPLAZO falls back to the first combo item.
        If Not (ComboBox1.Tag = "") Then
            ComboBox1.SelectedValue = ComboBox1.Tag
        Else
            ComboBox1.SelectedIndex = 0
        End If

        DecimalMoneda()
        MonedaCotizacion()
        TxtMoneda1.TextoSQL((TxtMoneda1.Text))
        TxtMoneda2.TextoSQL((TxtMoneda2.Text))

        CargarCodeudor()
        LimpiarDatabinds()
    End Sub

#Region "Controles TextBox"

    ''' <summary>
    ''' Enter (13) moves from the request number to the client field. Nothing here sets KeyAscii to
    ''' 0, so the final test marks the key handled only for a NUL character.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        Select Case KeyAscii
            Case 13 : TextBox3.Focus()
        End Select

        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Enter goes on to the loan type. '*' (42) writes today's date as text, formatted by CStr
    ''' under the current culture, and is marked handled so the asterisk itself is not typed.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        Select Case KeyAscii
            Case 13 : TextBox6.Focus()

            Case 42
                Fecha1.Text = CStr(Today)
                e.Handled = True
        End Select

        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' In the client field, Enter jumps to the requested amount, '*' opens the client search and
    ''' '+' (43) opens the quick client dialog. Both of the last two mark the key handled, so the
    ''' character is not typed.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        Select Case KeyAscii
            Case 13
                TxtMoneda1.Focus()

            Case 42
                ' Buscar_Tabla is called as a statement, and the chosen row is read back from
                ' Campo_clave_tablas and Campo_numero_tablas. A key of 0 is treated as no choice
                ' and leaves the current client as it was.
                Buscar_Tabla("PRESTAMOCLIENTE", "APELLIDO", "CODCLIENTE", "NUMCLIENTE", "Buscar Cliente", "ELIMINADO = 0 AND CODEMPRESA = ", "", "", "NOMBRE", "Nombre", "CONVERT(VARCHAR(10),FECHAINGRESO,103)", "Ingreso", "RUC", "RUC", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox3.Tag = Campo_clave_tablas
                    TextBox3.Text = Campo_numero_tablas
                    ' The name shown is APELLIDO and NOMBRE, each right-trimmed and joined by a
                    ' space, for the chosen CODCLIENTE within EmpCodigo.
                    Label5.Text = funcion.Descripcion_Tabla("RTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "PRESTAMOCLIENTE", "CODCLIENTE", Campo_clave_tablas, EmpCodigo)
                End If
                e.Handled = True

            Case 43
                ' The dialog receives Tag 0 when no client number is typed, and the current client
                ' key otherwise.
                Dim cliente As New ClienteRapido
                If TextBox3.Text = "" Then
                    cliente.Tag = 0
                Else
                    cliente.Tag = TextBox3.Tag
                End If
                ' On OK, the dialog's number is copied in and the name is looked up by NUMCLIENTE.
                ' On any other result, the client fields are emptied, Tag is set to 0 and focus
                ' returns here.
                If (cliente.ShowDialog() = DialogResult.OK) Then
                    TextBox3.Text = cliente.TextBox1.Text
                    Label5.Text = funcion.Descripcion_Tabla("RTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "PRESTAMOCLIENTE", "NUMCLIENTE", TextBox3.Text, EmpCodigo)
                    TextBox8.Focus()
                Else
                    TextBox3.Text = ""
                    TextBox3.Tag = 0
                    Label5.Text = ""
                    TextBox3.Focus()
                End If
                e.Handled = True
        End Select

        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' In the currency field, Enter moves to TxtMoneda6.
    ''' </summary>
    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        Dim KeyAscii As Long = Asc(e.KeyChar)

        Select Case KeyAscii
            Case 13
                TxtMoneda6.Focus()
        End Select

        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Enter moves from TxtMoneda6 to the requested amount.
    ''' </summary>
    Private Sub TxtMoneda6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda6.KeyPress
        Dim KeyAscii As Long = Asc(e.KeyChar)

        Select Case KeyAscii
            Case 13
                TxtMoneda1.Focus()
        End Select

        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Enter moves from the requested amount to the administrative costs.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        Select Case KeyAscii
            Case 13
                txtGastosAdministrativos.Focus()
        End Select

        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Enter moves from TxtMoneda2 to the save button.
    ''' </summary>
    Private Sub TxtMoneda2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        Select Case KeyAscii
            Case 13
                cmdGrabar.Focus()
        End Select

        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Enter moves from the plazo to the plazo type combo.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        Select Case KeyAscii
            Case 13
                ComboBox1.Focus()
        End Select

        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Enter moves from the observation to the codeudor field.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        Select Case KeyAscii
            Case 13 : TextBox4.Focus()
        End Select

        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' In the codeudor field, Enter adds the typed codeudor, '*' opens the codeudor search and '+'
    ''' opens the quick codeudor dialog.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Long = Asc(e.KeyChar)

        Select Case KeyAscii
            Case 13
                ' The codeudor is added only while cmdGrabar is enabled and the field is not
                ' empty. Focus moves on to txtPorcentaje either way.
                If cmdGrabar.Enabled And TextBox4.Text.Length > 0 Then
                    AgregarCodeudor()
                End If
                txtPorcentaje.Focus()
            Case 42
                ' Unlike the client search, the label takes Campo_descripcion_tablas straight from
                ' the search result instead of doing a second lookup.
                Buscar_Tabla("PRESTAMOCODEUDOR", "LTRIM(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE))", "CODCODEUDOR", "NUMCODEUDOR", "Buscar Codeudor", "ELIMINADO = 0 AND CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox4.Tag = Campo_clave_tablas
                    TextBox4.Text = Campo_numero_tablas
                    Label7.Text = Campo_descripcion_tablas
                End If
                ' Setting KeyAscii to 0 sends control to the final test, which marks the key
                ' handled so '*' is not typed.
                KeyAscii = 0
            Case 43
                Dim codeudor As New CodeudorRapido
                If TextBox4.Text = "" Then
                    codeudor.Tag = 0
                Else
                    codeudor.Tag = TextBox4.Tag
                End If
                ' On OK, the name is looked up by NUMCODEUDOR. Focus stays on TextBox4 after
                ' either result, so Enter can then add the codeudor that was chosen or created.
                If (codeudor.ShowDialog() = DialogResult.OK) Then
                    TextBox4.Text = codeudor.TextBox1.Text
                    Label7.Text = funcion.Descripcion_Tabla("RTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "PRESTAMOCODEUDOR", "NUMCODEUDOR", TextBox4.Text, EmpCodigo)
                    TextBox4.Focus()
                Else
                    TextBox4.Text = ""
                    TextBox4.Tag = 0
                    Label7.Text = ""
                    TextBox4.Focus()
                End If
                e.Handled = True
        End Select

        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' In the loan type field, Enter moves to the client. '*' searches TIPOPRESTAMO with no extra
    ''' filter and fills Tag, number and description from the shared result values. It then zeroes
    ''' KeyAscii so the asterisk is swallowed.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Long = Asc(e.KeyChar)

        Select Case KeyAscii
            Case 13
                TextBox3.Focus()
            Case 42
                Buscar_Tabla("TIPOPRESTAMO", "DESTIPOPRESTAMO", "CODTIPOPRESTAMO", "NUMTIPOPRESTAMO", "Buscar Tipo de Préstamo", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox6.Tag = Campo_clave_tablas
                    TextBox6.Text = Campo_numero_tablas
                    Label17.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
        End Select

        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Enter moves from the cuotas to the observation.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        Select Case KeyAscii
            Case 13 : TextBox2.Focus()
        End Select

        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Enter moves from the plazo type combo to the cuotas.
    ''' </summary>
    Private Sub ComboBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        Select Case KeyAscii
            Case 13
                TextBox7.Focus()
        End Select

        If KeyAscii = 0 Then e.Handled = True
    End Sub

#End Region

#Region "Controles TextBox"

    ''' <summary>
    ''' The arrow keys walk a ring: TextBox1, Fecha1, TextBox6, TextBox3, TextBox8, TxtMoneda6,
    ''' TxtMoneda1 and txtGastosAdministrativos. The ring continues from TextBox5 through ComboBox1,
    ''' TextBox7, TextBox2 and TextBox4, whose Down key returns here.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox4.Focus()
            Case Keys.Down : Fecha1.Focus()
        End Select
    End Sub


    ''' <summary>
    ''' F1 lists the open loans of the client number typed in TextBox3. No F1 handler reads the
    ''' shared result values afterwards, so the form itself does not change.
    ''' </summary>
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox6.Focus()
            Case Keys.Down : TextBox8.Focus()
            Case Keys.F1
                Buscar_Tabla("PRESTAMOCABECERA PC INNER JOIN PRESTAMOCLIENTE C ON PC.CODCLIENTE = C.CODCLIENTE INNER JOIN EMPRESA E ON PC.CODEMPRESA = E.CODEMPRESA " & _
                             " WHERE PC.ELIMINADO = 0 AND PC.SALDOCAPITAL > 0 AND PC.SALDOINTERES > 0 " & _
                             " AND C.NUMCLIENTE = '" & TextBox3.Text.Trim.Replace("'", "''") & "' " & _
                             " UNION ALL SELECT PS.CODPRESTAMO AS CODIGO, RTRIM(PS.NUMPRESTAMO) AS NUMCODIGO, " & _
                             "CONVERT(VARCHAR(10),PS.FECHAENTREGA,103) AS DESCRIPCION, " & _
                             " ROUND(PS.SALDOCAPITAL + PS.SALDOINTERES,0) AS CAMPO1, RTRIM(E.NOMFANTASIA) AS CAMPO2" & _
                             " FROM ASOCIACIONPRESTAMOCAB PS INNER JOIN ASOCIACIONSOCIOS S " & _
                             " ON PS.CODSOCIO = S.CODSOCIO INNER JOIN EMPRESA E ON PS.CODEMPRESA = E.CODEMPRESA " & _
                             " WHERE PS.ELIMINADO = 0 " & _
                             " AND PS.SALDOCAPITAL > 0 AND PS.SALDOINTERES > 0" & _
                             " AND S.NUMSOCIO = '" & TextBox3.Text.Trim.Replace("'", "''") & "' /*", "CONVERT(VARCHAR(10),PC.FECHAENTREGA,103)", "PC.CODPRESTAMO", "PC.NUMPRESTAMO", "Buscar Préstamos Vigentes", "", "*/", "", "ROUND(PC.SALDOCAPITAL + PC.SALDOINTERES,0)", "Saldo", "RTRIM(E.NOMFANTASIA)", "Empresa", "", "", "", "", "")
        End Select
    End Sub

    ''' <summary>
    ''' This repeats the F1 query from TextBox3 and still keys on TextBox3's client number, not on
    ''' this field. The same query is repeated in TxtMoneda6 and TxtMoneda1, so a change has to be
    ''' made in all four copies.
    ''' </summary>
    Private Sub TextBox8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox8.KeyDown
        If e.KeyCode = Keys.Up Then
            TextBox3.Focus()
        ElseIf e.KeyCode = Keys.Down Then
            TxtMoneda6.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            Buscar_Tabla("PRESTAMOCABECERA PC INNER JOIN PRESTAMOCLIENTE C ON PC.CODCLIENTE = C.CODCLIENTE INNER JOIN EMPRESA E ON PC.CODEMPRESA = E.CODEMPRESA " & _
                         " WHERE PC.ELIMINADO = 0 AND PC.SALDOCAPITAL > 0 AND PC.SALDOINTERES > 0 " & _
                         " AND C.NUMCLIENTE = '" & TextBox3.Text.Trim.Replace("'", "''") & "' " & _
                         " UNION ALL SELECT PS.CODPRESTAMO AS CODIGO, RTRIM(PS.NUMPRESTAMO) AS NUMCODIGO, " & _
                         "CONVERT(VARCHAR(10),PS.FECHAENTREGA,103) AS DESCRIPCION, " & _
                         " ROUND(PS.SALDOCAPITAL + PS.SALDOINTERES,0) AS CAMPO1, RTRIM(E.NOMFANTASIA) AS CAMPO2" & _
                         " FROM ASOCIACIONPRESTAMOCAB PS INNER JOIN ASOCIACIONSOCIOS S " & _
                         " ON PS.CODSOCIO = S.CODSOCIO INNER JOIN EMPRESA E ON PS.CODEMPRESA = E.CODEMPRESA " & _
                         " WHERE PS.ELIMINADO = 0 " & _
                         " AND PS.SALDOCAPITAL > 0 AND PS.SALDOINTERES > 0" & _
                         " AND S.NUMSOCIO = '" & TextBox3.Text.Trim.Replace("'", "''") & "' /*", "CONVERT(VARCHAR(10),PC.FECHAENTREGA,103)", "PC.CODPRESTAMO", "PC.NUMPRESTAMO", "Buscar Préstamos Vigentes", "", "*/", "", "ROUND(PC.SALDOCAPITAL + PC.SALDOINTERES,0)", "Saldo", "RTRIM(E.NOMFANTASIA)", "Empresa", "", "", "", "", "")
        End If
    End Sub

    ''' <summary>
    ''' Up and Down go to TextBox8 and TxtMoneda1. F1 opens the same open-loans list for TextBox3's
    ''' client.
    ''' </summary>
    Private Sub TxtMoneda6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda6.KeyDown
        If e.KeyCode = Keys.Up Then
            TextBox8.Focus()
        ElseIf e.KeyCode = Keys.Down Then
            TxtMoneda1.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            Buscar_Tabla("PRESTAMOCABECERA PC INNER JOIN PRESTAMOCLIENTE C ON PC.CODCLIENTE = C.CODCLIENTE INNER JOIN EMPRESA E ON PC.CODEMPRESA = E.CODEMPRESA " & _
                         " WHERE PC.ELIMINADO = 0 AND PC.SALDOCAPITAL > 0 AND PC.SALDOINTERES > 0 " & _
                         " AND C.NUMCLIENTE = '" & TextBox3.Text.Trim.Replace("'", "''") & "' " & _
                         " UNION ALL SELECT PS.CODPRESTAMO AS CODIGO, RTRIM(PS.NUMPRESTAMO) AS NUMCODIGO, " & _
                         "CONVERT(VARCHAR(10),PS.FECHAENTREGA,103) AS DESCRIPCION, " & _
                         " ROUND(PS.SALDOCAPITAL + PS.SALDOINTERES,0) AS CAMPO1, RTRIM(E.NOMFANTASIA) AS CAMPO2" & _
                         " FROM ASOCIACIONPRESTAMOCAB PS INNER JOIN ASOCIACIONSOCIOS S " & _
                         " ON PS.CODSOCIO = S.CODSOCIO INNER JOIN EMPRESA E ON PS.CODEMPRESA = E.CODEMPRESA " & _
                         " WHERE PS.ELIMINADO = 0 " & _
                         " AND PS.SALDOCAPITAL > 0 AND PS.SALDOINTERES > 0" & _
                         " AND S.NUMSOCIO = '" & TextBox3.Text.Trim.Replace("'", "''") & "' /*", "CONVERT(VARCHAR(10),PC.FECHAENTREGA,103)", "PC.CODPRESTAMO", "PC.NUMPRESTAMO", "Buscar Préstamos Vigentes", "", "*/", "", "ROUND(PC.SALDOCAPITAL + PC.SALDOINTERES,0)", "Saldo", "RTRIM(E.NOMFANTASIA)", "Empresa", "", "", "", "", "")
        End If
    End Sub

    ''' <summary>
    ''' Up and Down go to TxtMoneda6 and txtGastosAdministrativos. F1 is the fourth copy of the
    ''' open-loans list.
    ''' </summary>
    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TxtMoneda6.Focus()
            Case Keys.Down : txtGastosAdministrativos.Focus()
            Case Keys.F1
                Buscar_Tabla("PRESTAMOCABECERA PC INNER JOIN PRESTAMOCLIENTE C ON PC.CODCLIENTE = C.CODCLIENTE INNER JOIN EMPRESA E ON PC.CODEMPRESA = E.CODEMPRESA " & _
                             " WHERE PC.ELIMINADO = 0 AND PC.SALDOCAPITAL > 0 AND PC.SALDOINTERES > 0 " & _
                             " AND C.NUMCLIENTE = '" & TextBox3.Text.Trim.Replace("'", "''") & "' " & _
                             " UNION ALL SELECT PS.CODPRESTAMO AS CODIGO, RTRIM(PS.NUMPRESTAMO) AS NUMCODIGO, " & _
                             "CONVERT(VARCHAR(10),PS.FECHAENTREGA,103) AS DESCRIPCION, " & _
                             " ROUND(PS.SALDOCAPITAL + PS.SALDOINTERES,0) AS CAMPO1, RTRIM(E.NOMFANTASIA) AS CAMPO2" & _
                             " FROM ASOCIACIONPRESTAMOCAB PS INNER JOIN ASOCIACIONSOCIOS S " & _
                             " ON PS.CODSOCIO = S.CODSOCIO INNER JOIN EMPRESA E ON PS.CODEMPRESA = E.CODEMPRESA " & _
                             " WHERE PS.ELIMINADO = 0 " & _
                             " AND PS.SALDOCAPITAL > 0 AND PS.SALDOINTERES > 0" & _
                             " AND S.NUMSOCIO = '" & TextBox3.Text.Trim.Replace("'", "''") & "' /*", "CONVERT(VARCHAR(10),PC.FECHAENTREGA,103)", "PC.CODPRESTAMO", "PC.NUMPRESTAMO", "Buscar Préstamos Vigentes", "", "*/", "", "ROUND(PC.SALDOCAPITAL + PC.SALDOINTERES,0)", "Saldo", "RTRIM(E.NOMFANTASIA)", "Empresa", "", "", "", "", "")
        End Select
    End Sub

    ''' <summary>
    ''' TxtMoneda2 sits outside the ring: Up goes to the requested amount and Down goes to the save
    ''' button.
    ''' </summary>
    Private Sub TxtMoneda2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TxtMoneda1.Focus()
            Case Keys.Down : cmdGrabar.Focus()

        End Select
    End Sub

    ''' <summary>
    ''' Up goes to the administrative costs and Down goes to the combo, the same target as Enter.
    ''' </summary>
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : txtGastosAdministrativos.Focus()
            Case Keys.Down : ComboBox1.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Up goes to the cuotas and Down goes to the codeudor field, the same target as Enter.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox7.Focus()
            Case Keys.Down : TextBox4.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Down from the codeudor field wraps to TextBox1 and closes the arrow-key ring.
    ''' </summary>
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox2.Focus()
            Case Keys.Down : TextBox1.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' In arrow order, the loan type sits between the date and the client, and Enter also goes to
    ''' the client.
    ''' </summary>
    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : Fecha1.Focus()
            Case Keys.Down : TextBox3.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Up returns to the request number and Down goes to the loan type, the same target as Enter.
    ''' </summary>
    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox1.Focus()
            Case Keys.Down : TextBox6.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Up goes to the combo and Down goes to the observation, the same target as Enter.
    ''' </summary>
    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : ComboBox1.Focus()
            Case Keys.Down : TextBox2.Focus()
        End Select
    End Sub

#End Region

End Class
End Namespace
