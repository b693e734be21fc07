' Fills the client form's fields from one client row and filters the keys typed into its first
' data-entry boxes. AsignarDataBinds takes the client code from the current row of dtCodigo, while
' AsignarDataBindsBuscar takes it as an argument. Both load the row into the shared dtDescripcion
' through sentCliente.DsRecorrerDescripcion and add one Binding per field. They then derive
' checkbox, combo and summary-label state from the values the bindings copied in. Both end by
' calling CargarReferencia, MostrarDataGrid and LimpiarDatabinds, in that order, even when the
' code is zero. The KeyPress handlers accept only characters found in StringCadena or
' StringCadena1, and on Enter they move focus along the entry order.
Imports System.Data.SqlClient
Imports Funcion
Imports BD
Imports Reportes
Imports SentCliente
Imports SentNacionalidad
Imports SentEstadoCivil


Namespace Prestamos
Partial Public Class Cliente
    Inherits System.Windows.Forms.Form

#Region "Funciones Propias del Formulario"

    Private Sub AsignarDataBinds()
        ' LimpiarDatabinds runs both first and last, so the Add calls below start from the state
        ' it leaves. WinForms raises an exception when a second binding is added to a property
        ' that is already bound.
        LimpiarDatabinds()
        'botones
        TextBox1.DataBindings.Add(New Binding("Tag", dtCodigo, "CODCLIENTE"))
        ' The old rows are cleared, and then dtDescripcion is replaced by the table returned for
        ' the new code. Every binding below points at that new table.
        dtDescripcion.Rows.Clear()
        ' Val turns the bound code into a number and gives 0 for empty or non-numeric text. For
        ' example, a Tag of "15" looks up client 15.
        dtDescripcion = sentCliente.DsRecorrerDescripcion(Val(TextBox1.Tag))
        Label39.DataBindings.Clear()
        ' A code of 0 means there is no client row, so no field is bound. The reference and grid
        ' calls after End If still run.
        If Not TextBox1.Tag = 0 Then
            'txt que hay que mover
            txtAntiguedad.DataBindings.Add(New Binding("Text", dtDescripcion, "ANTIGUEDAD"))
            txtSueldo.DataBindings.Add(New Binding("Text", dtDescripcion, "SUELDO"))
            chkInformconf.DataBindings.Add(New Binding("Tag", dtDescripcion, "INFORMCONF"))
            ' The test reads Tag right after the Add, so it relies on the binding having already
            ' copied INFORMCONF from the current row. Only the text "1" checks the box, and any
            ' other value, including NULL, leaves it unchecked.
            If chkInformconf.Tag = "1" Then
                chkInformconf.Checked = True
            Else : chkInformconf.Checked = False
            End If

            ' TextBox1 now carries two bindings: Tag still holds the client code from dtCodigo,
            ' and Text shows NUMCLIENTE from the description row.
            TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCLIENTE"))
            TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NOMBRE"))
            TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "APELLIDO"))
            Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "INGRESO"))
            Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "NACIMIENTO"))
            TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "RUC"))
            ' Several lookup boxes bind both properties. Tag receives the internal code
            ' (CODNACIONALIDAD) and Text the visible number, and the matching label shows the
            ' description.
            TextBox8.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODNACIONALIDAD"))
            TextBox8.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMNACIONALIDAD"))
            Label21.DataBindings.Add(New Binding("Text", dtDescripcion, "DESNACIONALIDAD"))
            TextBox9.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCIVIL"))
            TextBox9.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCIVIL"))
            Label22.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCIVIL"))

            CheckBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "ACTIVO"))

            TextBox17.DataBindings.Add(New Binding("Text", dtDescripcion, "DIRECCION"))
            TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "TELEFONO"))
            TextBox13.DataBindings.Add(New Binding("Text", dtDescripcion, "TITULO"))
            TextBox14.DataBindings.Add(New Binding("Text", dtDescripcion, "LUGARTRABAJO"))
            TextBox15.DataBindings.Add(New Binding("Text", dtDescripcion, "DIRECCIONLABORAL"))
            TextBox18.DataBindings.Add(New Binding("Text", dtDescripcion, "TELEFONOLABORAL"))
            TextBox10.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCARGO"))
            TextBox10.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCARGO"))
            Label23.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCARGO"))
            TextBox16.DataBindings.Add(New Binding("Text", dtDescripcion, "NOMBRECONYUGE"))
            TextBox21.DataBindings.Add(New Binding("Text", dtDescripcion, "NROCIPCONYUGE"))
            Fecha3.DataBindings.Add(New Binding("Text", dtDescripcion, "FECNACCONYUGE"))
            TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "LUGARTRABCONYUGE"))
            TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "TELEFTRACONYUGE"))
            TextBox20.DataBindings.Add(New Binding("Text", dtDescripcion, "OBSERVACION"))
            TextBox11.DataBindings.Add(New Binding("Text", dtDescripcion, "ANTERIORTRABAJO"))
            TextBox12.DataBindings.Add(New Binding("Text", dtDescripcion, "OTROSINGRESOS"))
            TxtConta1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CUENTA"))
            TxtConta1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPLANCUENTA"))
            Label31.DataBindings.Add(New Binding("Text", dtDescripcion, "DESPLANCUENTA"))

            TextBox22.DataBindings.Add(New Binding("Text", dtDescripcion, "BENEFICIARIO"))
            TextBox25.DataBindings.Add(New Binding("Text", dtDescripcion, "APORTE"))
            TextBox26.DataBindings.Add(New Binding("Text", dtDescripcion, "CUOTASOCIAL"))
            TextBox19.DataBindings.Add(New Binding("Text", dtDescripcion, "LUGARNACIMIENTO"))
            Fecha4.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAINGCAJA"))
            TextBox23.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCEDULA"))
            Label69.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCIUDAD"))
            TxtMoneda2.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALAPORTE"))
            TxtMoneda3.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALCUOTASOCIAL"))
            TextBox24.DataBindings.Add(New Binding("Text", dtDescripcion, "BARRIO"))

            ' Each TextoSQL call gets the text just bound into that currency box, so it can only
            ' run after the Add lines above.
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)
            TxtMoneda3.TextoSQL(TxtMoneda3.Text)
            ' A CUENTA code of 0 means no account is linked, so the account box is reset instead
            ' of having its text set.
            If TxtConta1.Tag = 0 Then
                TxtConta1.Reset = True
            Else : TxtConta1.SetText(TxtConta1.Text)
            End If

            ' The credit limit is bound here, after the account handling, and TextoSQL is given
            ' its bound text in the same way as the other currency boxes.
            TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "LIMITECREDITO"))
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)

            FlatComboBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODZONA"))
            ' Val of the bound CODZONA picks the combo item with that value, so a Tag of "3"
            ' selects the item whose value is 3. A zero or empty code sets SelectedIndex to -1,
            ' which leaves the combo without a selection.
            If Not Val(FlatComboBox1.Tag) = 0 Then : FlatComboBox1.SelectedValue = Val(FlatComboBox1.Tag) : Else : FlatComboBox1.SelectedIndex = -1
            End If


            ' The department combo follows the same zero-means-no-selection rule as the zone
            ' combo.
            FlatComboBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODDEPARTAMENTO"))
            If Not Val(FlatComboBox2.Tag) = 0 Then : FlatComboBox2.SelectedValue = Val(FlatComboBox2.Tag) : Else : FlatComboBox2.SelectedIndex = -1
            End If


            ' The city combo follows the same rule, using CODCIUDAD.
            FlatComboBox3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCIUDAD"))
            If Not Val(FlatComboBox3.Tag) = 0 Then : FlatComboBox3.SelectedValue = Val(FlatComboBox3.Tag) : Else : FlatComboBox3.SelectedIndex = -1
            End If

            ' The summary labels on Panel6 receive one-time copies of the texts bound above. They
            ' are not bound themselves, so later edits to the source fields do not update them.
            Panel6.Visible = True
            Label51.Text = TextBox5.Text
            Label53.Text = Label21.Text
            Label55.Text = Label22.Text
            Label57.Text = TextBox17.Text
            Label59.Text = TextBox13.Text
            Label61.Text = Label23.Text
            Label63.Text = Fecha1.Text
            Label65.Text = Fecha2.Text
            With CheckBox1
                ' An ACTIVO of 2 or False (the BIT column) means inactive; any other value shows the
                ' client as active with "Sí".
                If .Tag.ToString = "2" Or .Tag.ToString = "False" Then
                    .Checked = False
                    Label67.Text = "NO"
                Else
                    .Checked = True
                    Label67.Text = "Sí"
                End If
            End With
        End If
        ' These three calls run whether or not a client was found, and the grid is refreshed
        ' before the final binding cleanup.
        CargarReferencia()
        MostrarDataGrid()
        LimpiarDatabinds()
    End Sub


    ''' <summary>
    ''' Performs the same fill as AsignarDataBinds, but for a client code supplied by the caller
    ''' instead of one read from dtCodigo, so TextBox1.Tag is not bound here.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)
        LimpiarDatabinds()
        Label39.DataBindings.Clear()
        dtDescripcion.Rows.Clear()

        ' The lookup runs even when parametro is 0, so dtDescripcion is always replaced by
        ' whatever sentCliente returns for that code.
        dtDescripcion = sentCliente.DsRecorrerDescripcion(parametro)
        ' The row is loaded for parametro, and the fields are filled only when parametro is a
        ' nonzero client code.
        If Not parametro = 0 Then
            ' From here on the bindings match AsignarDataBinds field for field. The seniority,
            ' salary and report fields are bound later in this method, after the currency totals.
            TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCLIENTE"))
            TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NOMBRE"))
            TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "APELLIDO"))
            Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "INGRESO"))
            Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "NACIMIENTO"))
            TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "RUC"))
            TextBox8.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODNACIONALIDAD"))
            TextBox8.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMNACIONALIDAD"))
            Label21.DataBindings.Add(New Binding("Text", dtDescripcion, "DESNACIONALIDAD"))
            TextBox9.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCIVIL"))
            TextBox9.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCIVIL"))
            Label22.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCIVIL"))

            ' Checked is bound to ACTIVO here, but the Tag test below sets Checked again, so Tag
            ' decides the box's final state.
            ' A NULL ACTIVO cannot be bound to Checked, and the Tag test below decides the box anyway:
            ' CheckBox1.DataBindings.Add(New Binding("Checked", dtDescripcion, "ACTIVO"))
            CheckBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "ACTIVO"))

            TextBox17.DataBindings.Add(New Binding("Text", dtDescripcion, "DIRECCION"))
            TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "TELEFONO"))
            TextBox13.DataBindings.Add(New Binding("Text", dtDescripcion, "TITULO"))
            TextBox14.DataBindings.Add(New Binding("Text", dtDescripcion, "LUGARTRABAJO"))
            TextBox15.DataBindings.Add(New Binding("Text", dtDescripcion, "DIRECCIONLABORAL"))
            TextBox18.DataBindings.Add(New Binding("Text", dtDescripcion, "TELEFONOLABORAL"))
            TextBox10.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCARGO"))
            TextBox10.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCARGO"))
            Label23.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCARGO"))
            TxtConta1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CUENTA"))
            TxtConta1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPLANCUENTA"))
            Label31.DataBindings.Add(New Binding("Text", dtDescripcion, "DESPLANCUENTA"))
            TextBox16.DataBindings.Add(New Binding("Text", dtDescripcion, "NOMBRECONYUGE"))
            TextBox21.DataBindings.Add(New Binding("Text", dtDescripcion, "NROCIPCONYUGE"))
            Fecha3.DataBindings.Add(New Binding("Text", dtDescripcion, "FECNACCONYUGE"))
            TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "LUGARTRABCONYUGE"))
            TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "TELEFTRACONYUGE"))
            TextBox20.DataBindings.Add(New Binding("Text", dtDescripcion, "OBSERVACION"))
            TextBox11.DataBindings.Add(New Binding("Text", dtDescripcion, "ANTERIORTRABAJO"))
            TextBox12.DataBindings.Add(New Binding("Text", dtDescripcion, "OTROSINGRESOS"))
            TextBox22.DataBindings.Add(New Binding("Text", dtDescripcion, "BENEFICIARIO"))
            TextBox25.DataBindings.Add(New Binding("Text", dtDescripcion, "APORTE"))
            TextBox26.DataBindings.Add(New Binding("Text", dtDescripcion, "CUOTASOCIAL"))
            TextBox19.DataBindings.Add(New Binding("Text", dtDescripcion, "LUGARNACIMIENTO"))
            Fecha4.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAINGCAJA"))
            TextBox23.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCEDULA"))
            Label69.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCIUDAD"))

            TxtMoneda2.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALAPORTE"))
            TxtMoneda3.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALCUOTASOCIAL"))
            TextBox24.DataBindings.Add(New Binding("Text", dtDescripcion, "BARRIO"))

            TxtMoneda2.TextoSQL(TxtMoneda2.Text)
            TxtMoneda3.TextoSQL(TxtMoneda3.Text)
            'campos de control en pestañas
            txtAntiguedad.DataBindings.Add(New Binding("Text", dtDescripcion, "ANTIGUEDAD"))
            txtSueldo.DataBindings.Add(New Binding("Text", dtDescripcion, "SUELDO"))
            chkInformconf.DataBindings.Add(New Binding("Tag", dtDescripcion, "INFORMCONF"))
            ' As in AsignarDataBinds, only a bound INFORMCONF text of "1" checks the box.
            If chkInformconf.Tag = "1" Then
                chkInformconf.Checked = True
            Else : chkInformconf.Checked = False
            End If


            ' DsMover is disposed and cleared at this point in the search path only;
            ' AsignarDataBinds has no such step.
            DsMover.Dispose()
            DsMover.Clear()

            ' If CUENTA is 0 the account box is reset; otherwise its bound number text is set
            ' through SetText.
            If TxtConta1.Tag = 0 Then
                TxtConta1.Reset = True
            Else : TxtConta1.SetText(TxtConta1.Text)
            End If

            TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "LIMITECREDITO"))
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)

            FlatComboBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODZONA"))
            ' The zone, department and city combos use the same rule as in AsignarDataBinds: a
            ' nonzero Val of the bound code selects by value, and zero clears the selection.
            If Not Val(FlatComboBox1.Tag) = 0 Then : FlatComboBox1.SelectedValue = Val(FlatComboBox1.Tag) : Else : FlatComboBox1.SelectedIndex = -1
            End If

            FlatComboBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODDEPARTAMENTO"))
            If Not Val(FlatComboBox2.Tag) = 0 Then : FlatComboBox2.SelectedValue = Val(FlatComboBox2.Tag) : Else : FlatComboBox2.SelectedIndex = -1
            End If

            FlatComboBox3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCIUDAD"))
            If Not Val(FlatComboBox3.Tag) = 0 Then : FlatComboBox3.SelectedValue = Val(FlatComboBox3.Tag) : Else : FlatComboBox3.SelectedIndex = -1
            End If

            ' The summary panel is shown and given copies of the current field texts, the same as
            ' in the other fill method.
            Panel6.Visible = True
            Label51.Text = TextBox5.Text
            Label53.Text = Label21.Text
            Label55.Text = Label22.Text
            Label57.Text = TextBox17.Text
            Label59.Text = TextBox13.Text
            Label61.Text = Label23.Text
            Label63.Text = Fecha1.Text
            Label65.Text = Fecha2.Text
            With CheckBox1
                ' An ACTIVO of 2 or False (the BIT column) means inactive; any other value shows the
                ' client as active with "Sí".
                If .Tag.ToString = "2" Or .Tag.ToString = "False" Then
                    .Checked = False
                    Label67.Text = "NO"
                Else
                    .Checked = True
                    Label67.Text = "Sí"
                End If
            End With
        End If
        ' The reference load, the grid refresh and the cleanup run in the same order as in
        ' AsignarDataBinds.
        CargarReferencia()
        MostrarDataGrid()
        LimpiarDatabinds()
    End Sub

#End Region

#Region "Eventos de los componentes"

    ''' <summary>
    ''' Keys whose character is missing from StringCadena1 are swallowed. This box uses a different
    ''' allowed set from the name and date boxes, which use StringCadena.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim Tecla As Short
        ' Asc gives the character code. For example, Enter is 13, which equals Keys.Return, so
        ' Enter moves focus only if StringCadena1 contains that character.
        Tecla = Asc(e.KeyChar)
        ' InStr returns 0 when the character is not found. Tecla is then set to 0 as a marker, and
        ' e.Handled is set below so the key never reaches the box.
        If InStr(StringCadena1, Chr(Tecla)) = 0 Then : Tecla = 0
        Else : If Tecla = Keys.Return Then : TextBox2.Focus()
            End If
        End If
        ' Setting e.Handled discards the rejected key, so it is neither inserted nor processed
        ' further.
        If Tecla = 0 Then : e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Works the same way as the TextBox1 filter, using StringCadena, and Enter moves focus to
    ''' TextBox3.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim Tecla As Short
        Tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(Tecla)) = 0 Then : Tecla = 0
        Else : If Tecla = Keys.Return Then : TextBox3.Focus()
            End If
        End If
        If Tecla = 0 Then : e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Enter in this box also changes tabs: only Panel1 is made visible, and focus jumps to
    ''' TextBox22 on that panel.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim Tecla As Short
        Tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(Tecla)) = 0 Then : Tecla = 0
        Else : If Tecla = Keys.Return Then
                Panel0.Visible = False
                Panel1.Visible = True
                Panel2.Visible = False
                Panel3.Visible = False
                Panel4.Visible = False
                TextBox22.Focus()
            End If
        End If
        If Tecla = 0 Then : e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Besides the character filter, code 42 ('*') calls Mensaje with this date box's Mensaje
    ''' value, but only if StringCadena contains '*'. Enter moves focus to Fecha4.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim Tecla As Short
        Tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(Tecla)) = 0 Then : Tecla = 0
        Else : If Tecla = Keys.Return Then : Fecha4.Focus()
            End If
            If Tecla = 42 Then : Mensaje(Fecha1.Mensaje, Nothing)
            End If
        End If
        If Tecla = 0 Then : e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' The same filter and '*' handling apply to the second date box, and Enter moves focus to
    ''' TextBox19.
    ''' </summary>
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim Tecla As Short
        Tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(Tecla)) = 0 Then : Tecla = 0
        Else : If Tecla = Keys.Return Then : TextBox19.Focus()
            End If
            If Tecla = 42 Then : Mensaje(Fecha2.Mensaje, Nothing)
            End If
        End If
        If Tecla = 0 Then : e.Handled = True
        End If
    End Sub

#End Region

End Class
End Namespace
