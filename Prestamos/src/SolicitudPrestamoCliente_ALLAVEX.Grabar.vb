' Drives the loan-request form: it checks and saves or modifies a request, deletes one, cancels an
' edit, moves through the list of requests and fills the controls from one request's detail row.
' Navigation moves the position on dtCodigo, then AsignarDataBinds reads that row's CODSOLICITUD,
' loads the detail table dtDescripcion for it and copies its columns into the controls. Buscar
' does the same for a chosen key through AsignarDataBindsBuscar. The caption of cmdGrabar holds
' the edit mode ("&Grabar" or "&Grabar Mod.") that Grabar and Cancelar read. The KeyPress handlers
' move focus on Enter, and some open a search on '*' or a quick-entry dialog on '+'.
Imports vbWindowsUI
Imports System.Drawing
Imports System.Drawing.Font
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ControlChars
Imports CrystalDecisions.CrystalReports.Engine

Namespace Prestamos
Partial Public Class SolicitudPrestamoCliente_ALLAVEX
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Checks the required fields in screen order and stops at the first failure, focusing that
    ''' control; only when all pass does it write, inserting or modifying depending on the cmdGrabar
    ''' caption.
    ''' </summary>
    Private Sub Grabar()

        If TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese un código")
            TextBox1.Focus()
            Exit Sub
        End If

        If TextBox6.Text.Trim = "" Then
            Mensaje("Ingrese un Tipo de Préstamo")
            TextBox6.Focus()
            Exit Sub
        End If

        If TextBox3.Text.Trim = "" Then
            Mensaje("Ingrese un Cliente")
            TextBox3.Focus()
            Exit Sub
        End If

        If TxtMoneda1.Text = "" Then
            Mensaje("Ingrese un Importe")
            TxtMoneda1.Focus()
            Exit Sub
        End If
        If Not IsNumeric(txtPorcentaje.Text) Then
            Mensaje("Ingrese el porcentaje")
            txtPorcentaje.Focus()
            Exit Sub
        ElseIf CDec(txtPorcentaje.Text) < 0 Then
            Mensaje("El porcentaje debe ser mayor a 0")
            txtPorcentaje.Focus()
            Exit Sub
        End If


        ' Val reads the leading number and gives 0 for blank text, so "" or "0" or "-3" is
        ' rejected while "12abc" passes as 12.
        If Val(TextBox5.Text.Trim) <= 0 Then
            Mensaje("Ingrese un Plazo P/ Vencimiento")
            TextBox5.Focus()
            Exit Sub
        End If

        If Val(TextBox7.Text.Trim) <= 0 Then
            Mensaje("Ingrese la cantidad de cuotas")
            TextBox7.Focus()
            Exit Sub
        End If

        ' The caption is the mode flag: "&Grabar" means a new request, anything else updates the
        ' request whose key is in TextBox1.Tag.
        If cmdGrabar.Text = "&Grabar" Then
            ' Key codes come from the Tag of the lookup boxes (client, currency, loan type), while
            ' the visible numbers come from Text; amounts are passed as TxtMonedaBase values and
            ' the rate text has its comma turned into a point.
            If sentSolicitud.Insertar_ALLAVEX(Val(TextBox1.Text), Fecha1.FechaCadena, TextBox3.Tag, TxtMoneda1.TxtMonedaBase, lblPorcentaje.Text.Replace(",", "."), TextBox5.Text, TextBox2.Text, SucCodigo, UsuCodigo, EmpCodigo, TextBox8.Tag, TxtMoneda6.TxtMonedaBase, TxtMoneda3.TxtMonedaBase, dtCodeudor, Val(TextBox6.Tag), Val(TextBox7.Text), ComboBox1.SelectedValue, txtGastosAdministrativos.TxtMonedaBase, TxtSeguro.TxtMonedaBase) Then
                Mensaje("Registro guardado correctamente")
            Else
                Mensaje("El registro no se ha guardado")
                ' On a failed write the form stays in edit mode with the user's input intact, so
                ' they can correct it and try again.
                Exit Sub
            End If
        Else
            If sentSolicitud.Modificar_ALLAVEX(Val(TextBox1.Tag), Val(TextBox1.Text), Fecha1.FechaCadena, TextBox3.Tag, TxtMoneda1.TxtMonedaBase, lblPorcentaje.Text.Replace(",", "."), TextBox5.Text, TextBox2.Text, SucCodigo, UsuCodigo, EmpCodigo, TextBox8.Tag, TxtMoneda6.TxtMonedaBase, TxtMoneda3.TxtMonedaBase, dtCodeudor, Val(TextBox6.Tag), Val(TextBox7.Text), ComboBox1.SelectedValue, txtGastosAdministrativos.TxtMonedaBase, TxtSeguro.TxtMonedaBase) Then
                Mensaje("Registro Modificado")
            Else
                Mensaje("Registro No se Modifico")
                Exit Sub
            End If
        End If
        ' Restores the browse state after a successful write; the same steps are repeated in
        ' Cancelar.
        TextBox1.ReadOnly = False
        TextBox8.ReadOnly = False
        TxtMoneda6.ReadOnly = False
        HabilitarBotones()
        cmdNuevo.Focus()
        CargarDatos = True

        ' Puts the caption back to insert mode so the next Grabar does not take the modify branch
        ' by mistake.
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        End If
        ' CheckBox1 chooses between starting another blank request at once or showing the last row
        ' of the list.
        If CheckBox1.Checked = True Then
            Nuevo()
        Else
            Ultimo()
        End If
    End Sub

    ''' <summary>
    ''' Leaves edit mode without writing; after a modify the loaded request is kept on screen, while
    ''' after an insert the form is cleared and VerificarDatos is run.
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
        ' A zero Tag means no stored request is loaded, so there is nothing to delete and only
        ' focus moves.
        If Val(TextBox1.Tag) <> 0 Then
            Dim frm As New frmMensaje
            frm.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
            frm.ShowDialog()
            ' Only an explicit Yes from the confirmation dialog goes on to the delete.
            If frm.DialogResult = System.Windows.Forms.DialogResult.Yes Then

                ' The key passed is the stored code in TextBox1.Tag; the other values are the ones
                ' now shown on the form.
                If sentSolicitud.Eliminar_ALLAVEX(CLng(TextBox1.Tag), Val(TextBox1.Text), Fecha1.FechaCadena, TextBox3.Tag, TxtMoneda1.TxtMonedaBase, TextBox5.Text, UsuCodigo, EmpCodigo, SucCodigo, TextBox8.Tag, TxtMoneda6.TxtMonedaBase, TxtMoneda3.TxtMonedaBase) Then
                    Limpiar()
                    CargarDatos = True
                    VerificarDatos()
                    Mensaje("Registro Eliminado")
                Else
                    Mensaje("Registro no fue Eliminado")
                End If
            End If
        End If
        cmdNuevo.Focus()

    End Sub

    ''' <summary>
    ''' Each navigation step calls VerificarDatos, moves the dtCodigo position and then rebinds,
    ''' because the controls are detached from the data after every load.
    ''' </summary>
    Private Sub Primero()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = 0
        asignardatabinds()
    End Sub

    Private Sub Anterior()
        VerificarDatos()
        ' The currency manager holds the position inside the list, so Anterior on the first row
        ' and Siguiente on the last leave the position where it is.
        Me.BindingContext(dtCodigo).Position -= 1
        asignardatabinds()
    End Sub

    Private Sub Siguiente()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position += 1
        asignardatabinds()
    End Sub

    Private Sub Ultimo()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
        asignardatabinds()
    End Sub

    ''' <summary>
    ''' Searches undeleted requests joined to their client, listing client name, request number, the
    ''' amount rounded to the currency's decimals and the date in dd/mm/yyyy form (style 103).
    ''' </summary>
    Private Sub Buscar()
        Buscar_Tabla("PRESTAMOSOLICITUD ASD INNER JOIN PRESTAMOCLIENTE ASO ON ASD.CODCLIENTE = ASO.CODCLIENTE", _
                     "RTRIM(RTRIM(ASO.APELLIDO)+' '+RTRIM(ASO.NOMBRE))", _
                     "CODSOLICITUD", _
                     "CONVERT(VARCHAR(18),NUMSOLICITUD)", _
                     "Buscar Solicitud", _
                     "ASD.ELIMINADO = 0 AND ASD.CODEMPRESA = ", _
                     "", _
                     "", _
                     "ROUND(ASD.IMPORTE, " & TxtMoneda1.TxtMonedaDecimales & ")", "Importe", _
                     "CONVERT(VARCHAR(10), ASD.FECHASOLICITUD, 103)", "Fecha", _
                     "", "", "", "", "")
        ' A zero key means the search returned nothing; otherwise the key is stored in
        ' TextBox1.Tag before loading, so Eliminar and Grabar know which request is shown.
        If Campo_clave_tablas <> 0 Then
            TextBox1.Tag = Campo_clave_tablas
            AsignarDataBindsBuscar(Campo_clave_tablas)
        End If
    End Sub

    ''' <summary>
    ''' Every control bound in AsignarDataBinds must be cleared here, otherwise adding a second
    ''' binding to the same property fails on the next load.
    ''' </summary>
    Private Sub LimpiarDatabinds()
        Me.DataBindings.Clear()
        txtGastosAdministrativos.DataBindings.Clear()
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
        TextBox7.DataBindings.Clear()
        ComboBox1.DataBindings.Clear()
        TxtSeguro.DataBindings.Clear()
    End Sub

    ''' <summary>
    ''' Binds TextBox1.Tag to the current dtCodigo row first, so its CODSOLICITUD is in the Tag
    ''' before it is used to fetch the detail row from which all other controls are filled.
    ''' </summary>
    Private Sub AsignarDataBinds()
        LimpiarDatabinds()

        TextBox1.DataBindings.Add(New Binding("Tag", dtCodigo, "CODSOLICITUD"))

        dtDescripcion.Rows.Clear()
        ' The fetched table replaces the old dtDescripcion object, so the bindings below point at
        ' the new request's data.
        dtDescripcion = sentSolicitud.DsRecorrerDescripcion_ALLAVEX(Val(TextBox1.Tag))
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSOLICITUD"))
        Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHASOLICITUD"))
        TextBox3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCLIENTE"))
        TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCLIENTE"))
        Label5.DataBindings.Add(New Binding("Text", dtDescripcion, "CLIENTE"))
        TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "MONTOSOLICITADO"))
        txtPorcentaje.DataBindings.Add(New Binding("Text", dtDescripcion, "porinteres"))
        txtGastosAdministrativos.DataBindings.Add(New Binding("Text", dtDescripcion, "GASTOADMINISTRATIVO"))
        TxtSeguro.DataBindings.Add(New Binding("Text", dtDescripcion, "SEGURO"))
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
        ' The rate kept is the monthly one: the yearly box shows it times 12.
        If txtPorcentaje.Text <> "" Then txtPorcentaje.Text = (CDec(txtPorcentaje.Text) * 12)
        ' TIPOPLAZO comes back in the Tag; when it is empty the first plazo type is chosen so the
        ' combo never stays without a selection.
        If ComboBox1.Tag <> "" Then
            ComboBox1.SelectedValue = ComboBox1.Tag
        Else
            ComboBox1.SelectedIndex = 0
        End If
        ' Currency decimals and exchange rate are set after the currency code is bound, since both
        ' depend on TextBox8's current value.
        DecimalMoneda()
        MonedaCotizacion()
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        cargarcodeudor()

        ' Removing the bindings leaves the loaded values in the controls but detaches them from
        ' dtDescripcion, so what the user types is not written back to the table and reaches the
        ' database only through Grabar.
        LimpiarDatabinds()
    End Sub

    ''' <summary>
    ''' Same load as AsignarDataBinds, but the request key is passed in directly rather than read
    ''' from the dtCodigo position.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)
        LimpiarDatabinds()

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
        TxtSeguro.DataBindings.Add(New Binding("Text", dtDescripcion, "SEGURO"))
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
        ' The rate kept is the monthly one: the yearly box shows it times 12.
        If txtPorcentaje.Text <> "" Then txtPorcentaje.Text = (CDec(txtPorcentaje.Text) * 12)
        If ComboBox1.Tag <> "" Then
            ComboBox1.SelectedValue = ComboBox1.Tag
        Else
            ComboBox1.SelectedIndex = 0
        End If
        DecimalMoneda()
        MonedaCotizacion()
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        cargarcodeudor()

        LimpiarDatabinds()
    End Sub

#Region " Rutinas de eventos de los controles "

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Select Case Asc(e.KeyChar)
            Case Keys.Enter
                TextBox3.Focus()
        End Select

        ' A null character is marked handled so the control does not process it.
        If Asc(e.KeyChar) = 0 Then e.Handled = True
    End Sub

    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Select Case Asc(e.KeyChar)
            Case Keys.Enter
                TextBox6.Focus()
            ' Character 42 is '*': it puts today's date in the field.
            Case 42
                Fecha1.Text = Today
                e.Handled = True
        End Select

        If Asc(e.KeyChar) = 0 Then e.Handled = True
    End Sub


    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Select Case Asc(e.KeyChar)
            Case Keys.Enter
                TxtMoneda1.Focus()
            ' '*' opens the client search; the chosen key goes to the Tag, the number to the Text
            ' and the full name is looked up for Label5.
            Case 42
                Buscar_Tabla("PRESTAMOCLIENTE", "APELLIDO", "CODCLIENTE", "NUMCLIENTE", "Buscar Cliente", "ELIMINADO = 0 AND CODEMPRESA = ", _
                             "", _
                             "", _
                             "NOMBRE", "Nombre", _
                             "CONVERT(VARCHAR(10),FECHAINGRESO,103)", "Ingreso", "RUC", "RUC", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox3.Tag = Campo_clave_tablas
                    TextBox3.Text = Campo_numero_tablas
                    Label5.Text = funcion.Descripcion_Tabla("RTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "PRESTAMOCLIENTE", "CODCLIENTE", Campo_clave_tablas, EmpCodigo)
                End If
                e.Handled = True
            ' Character 43 is '+': it opens the quick client dialog with Tag 0 for a new client or
            ' the current client key to edit it.
            Case 43
                Dim frm As New ClienteRapido
                If TextBox3.Text = "" Then
                    frm.Tag = 0
                Else
                    frm.Tag = TextBox3.Tag
                End If
                If frm.ShowDialog = vbOK Then
                    TextBox3.Text = frm.TextBox1.Text
                    ' The name is looked up by the client number returned from the dialog, not by
                    ' a key.
                    Label5.Text = funcion.Descripcion_Tabla("RTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "PRESTAMOCLIENTE", "NUMCLIENTE", TextBox3.Text, EmpCodigo)
                    TextBox8.Focus()
                Else
                    ' A cancelled dialog clears the client completely, so no old key stays in the
                    ' Tag.
                    TextBox3.Text = ""
                    TextBox3.Tag = 0
                    Label5.Text = ""
                    TextBox3.Focus()
                End If
                e.Handled = True
        End Select

        If Asc(e.KeyChar) = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Enter steps through the fields: currency to TxtMoneda6, then to the amount, then to
    ''' administrative costs.
    ''' </summary>
    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress

        Select Case Asc(e.KeyChar)

            Case Keys.Enter
                TxtMoneda6.Focus()

        End Select

        If Asc(e.KeyChar) = 0 Then e.Handled = True
    End Sub

    Private Sub TxtMoneda6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda6.KeyPress

        Select Case Asc(e.KeyChar)
            Case Keys.Enter
                TxtMoneda1.Focus()
        End Select

        If Asc(e.KeyChar) = 0 Then e.Handled = True
    End Sub

    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Select Case Asc(e.KeyChar)
            Case Keys.Enter
                txtGastosAdministrativos.Focus()
        End Select

        If Asc(e.KeyChar) = 0 Then e.Handled = True
    End Sub

    Private Sub TxtMoneda2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Select Case Asc(e.KeyChar)
            Case Keys.Enter
                cmdGrabar.Focus()
        End Select

        If Asc(e.KeyChar) = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Select Case Asc(e.KeyChar)
            Case Keys.Enter
                ' After the due-date term, focus goes to the plazo type combo.
                ComboBox1.Focus()
        End Select

        If Asc(e.KeyChar) = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Select Case Asc(e.KeyChar)
            Case Keys.Enter
                ' The observation field leads into the co-debtor entry box.
                TextBox4.Focus()
        End Select

        If Asc(e.KeyChar) = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Select Case Asc(e.KeyChar)
            Case Keys.Enter
                ' A co-debtor is added only while the form is in edit mode (cmdGrabar enabled) and
                ' a number was typed; focus moves to the rate either way.
                If cmdGrabar.Enabled And TextBox4.Text.Length > 0 Then
                    AgregarCodeudor()
                End If
                txtPorcentaje.Focus()
            ' '*' searches undeleted co-debtors and fills the key, number and description from the
            ' search result.
            Case 42
                Buscar_Tabla("PRESTAMOCODEUDOR", "LTRIM(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE))", "CODCODEUDOR", "NUMCODEUDOR", "Buscar Codeudor", "ELIMINADO = 0 AND CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox4.Tag = Campo_clave_tablas
                    TextBox4.Text = Campo_numero_tablas
                    Label7.Text = Campo_descripcion_tablas
                End If
                e.Handled = True
            ' '+' opens the quick co-debtor dialog for a new or the current co-debtor, and on OK
            ' the name is read by the returned number; on cancel the entry is cleared and focus
            ' stays in the box.
            Case 43
                Dim frm As New CodeudorRapido
                If TextBox4.Text = "" Then
                    frm.Tag = 0
                Else
                    frm.Tag = TextBox4.Tag
                End If
                If frm.ShowDialog = vbOK Then
                    TextBox4.Text = frm.TextBox1.Text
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
        If Asc(e.KeyChar) = 0 Then e.Handled = True
    End Sub
#End Region


End Class

End Namespace
