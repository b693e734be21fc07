' Loads one record into the form's input controls and steers keyboard entry through them.
' AsignarDataBindsBuscar replaces dtDescripcion with the rows fetched for a key and binds each
' control to a column just long enough to copy the current row's values in. It then fills the
' summary labels in Panel6, calls CargarReferencia and MostrarDataGrid, and drops the bindings
' again. The KeyPress handlers share one filter: a character not found in StringCadena is
' discarded, Enter moves focus to the next field and at group boundaries swaps which panel is
' visible, '*' opens a lookup and '+' opens a catalog form. Lookups hand their result back through
' the shared Campo_clave_tablas, Campo_numero_tablas and Campo_descripcion_tablas values, which
' each handler reads right after Buscar_Tabla returns.
Imports System.Data.SqlClient
Namespace Prestamos
Partial Public Class CodeudorRapido
    Inherits System.Windows.Forms.Form
#Region " DatabIndBuscar "
    ''' <summary>
    ''' parametro goes straight to sentCodeudor.DsRecorrerDescripcion, whose table replaces
    ''' dtDescripcion. The controls are filled only when TextBox1.Tag is non-zero, but
    ''' CargarReferencia, MostrarDataGrid and the final LimpiarDatabinds run either way.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)
        ' Adding a second Binding to a control property that is already bound raises an
        ' ArgumentException, so bindings left from a previous load have to be gone before the Add
        ' calls below.
        LimpiarDatabinds()
        ' The rows are cleared on the table object held before the fetch; the next line then
        ' points dtDescripcion at the table returned for parametro.
        dtDescripcion.Rows.Clear()
        dtDescripcion = sentCodeudor.DsRecorrerDescripcion(parametro)
        ' A Tag of 0 skips all binding and the Panel6 summary, so the controls keep whatever they
        ' held before.
        If Not TextBox1.Tag = 0 Then
            ' Each binding shows the column value from the table's current row, which is the first
            ' row of a freshly returned table.
            TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCODEUDOR"))
            TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NOMBRE"))
            TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "APELLIDO"))
            Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "INGRESO"))
            Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "NACIMIENTO"))
            TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "RUC"))
            ' Coded fields get two bindings and a label: Tag holds the internal code, Text holds
            ' the number the user types, and the label holds the description. This is the same
            ' triple that the '*' and '+' keys fill in by hand.
            TextBox8.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODNACIONALIDAD"))
            TextBox8.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMNACIONALIDAD"))
            Label21.DataBindings.Add(New Binding("Text", dtDescripcion, "DESNACIONALIDAD"))
            TextBox9.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCIVIL"))
            TextBox9.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCIVIL"))
            Label22.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCIVIL"))
            ' The next line reads the value back from Tag, so this binding must come first. A
            ' blank ACTIVO leaves the box unchecked, because only the trimmed texts True and 1
            ' count as checked.
            CheckBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "ACTIVO"))
            ' ACTIVO is text here and blank when NULL, which a Checked binding cannot read.
            CheckBox1.Checked = CStr(CheckBox1.Tag).Trim = "True" Or CStr(CheckBox1.Tag).Trim = "1"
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
            TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "LIMITECREDITO"))

            ' Runs only after the LIMITECREDITO binding has put the amount in place, since it is
            ' handed the control's current Text.
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)

            ' The zone code is parked in Tag and then turned into a selection. Val gives 0 for a
            ' blank or non-numeric code, and 0 clears the selection with SelectedIndex -1 instead
            ' of looking up a value. For example, a Tag of "7" selects the item whose value is 7,
            ' while "" clears the box.
            FlatComboBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODZONA"))
            If Not Val(FlatComboBox1.Tag) = 0 Then
                FlatComboBox1.SelectedValue = Val(FlatComboBox1.Tag)
            Else
                FlatComboBox1.SelectedIndex = -1
            End If


            ' Department follows the same rule as zone: a code of 0 or a blank clears the
            ' selection.
            FlatComboBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODDEPARTAMENTO"))
            If Not Val(FlatComboBox2.Tag) = 0 Then
                FlatComboBox2.SelectedValue = Val(FlatComboBox2.Tag)
            Else
                FlatComboBox2.SelectedIndex = -1
            End If

            ' City follows the same Tag-to-SelectedValue rule as zone and department.
            FlatComboBox3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCIUDAD"))
            If Not Val(FlatComboBox3.Tag) = 0 Then
                FlatComboBox3.SelectedValue = Val(FlatComboBox3.Tag)
            Else
                FlatComboBox3.SelectedIndex = -1
            End If

            ' The summary labels copy the texts now shown in the bound controls. They are set
            ' once, so later edits in the fields do not change them until the next load.
            Panel6.Visible = True
            Label51.Text = TextBox5.Text
            Label53.Text = Label21.Text
            Label55.Text = Label22.Text
            Label57.Text = TextBox17.Text
            Label59.Text = TextBox13.Text
            ' Shows TxtMoneda1.Text as it stands after TextoSQL has been called on it.
            Label61.Text = TxtMoneda1.Text
            Label63.Text = Fecha1.Text
            Label65.Text = Fecha2.Text
            ' ACTIVO is displayed as Sí or No, taken from the Checked value worked out from the
            ' Tag above.
            If CheckBox1.Checked = True Then
                Label67.Text = "Sí"
            Else
                Label67.Text = "No"
            End If
        End If
        Me.CargarReferencia()
        MostrarDataGrid()
        ' Removing the bindings after the values are shown leaves the controls holding them while
        ' no longer tied to dtDescripcion. Typing in the fields therefore does not write back into
        ' that table, and the next load starts with no bound properties.
        LimpiarDatabinds()
    End Sub
#End Region
#Region "Keypress"
    ''' <summary>
    ''' InStr returns 0 when Chr of the key is not in StringCadena; the key is then swallowed by
    ''' setting e.Handled. Enter advances focus only if StringCadena contains Chr(13). Every handler
    ''' below uses this same filter.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox2.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox3.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Enter on the last field of the first group shows only Panel1 and moves on to the first date.
    ''' The same switch happens at TextBox5 for Panel2 and at TextBox7 for Panel3.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Panel0.Visible = False
                Panel1.Visible = True
                Panel2.Visible = False
                Panel3.Visible = False
                Panel4.Visible = False
                Fecha1.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Code 42 is '*', which here shows Fecha1.Mensaje through Mensaje. KeyAscii is not reset on
    ''' that path, so the asterisk is not marked handled.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha2.Focus()
            End If
            If KeyAscii = 42 Then
                Mensaje(Fecha1.Mensaje, Nothing)
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Enter passes from the second date to the nationality code; '*' shows the same Fecha1.Mensaje
    ''' text as the first date.
    ''' </summary>
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox8.Focus()
            End If
            If KeyAscii = 42 Then
                Mensaje(Fecha1.Mensaje, Nothing)
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' '*' looks up a nationality and '+' opens the Nacionalidad form. Both paths leave the code in
    ''' Tag, the number in Text and the description in Label21.
    ''' </summary>
    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox9.Focus()
            End If
            If KeyAscii = 42 Then
                Call Buscar_Tabla("NACIONALIDAD", "DESNACIONALIDAD", "CODNACIONALIDAD", "NUMNACIONALIDAD", "Buscar Nacionalidad", "", "", "", "", "", "", "", "", "", "", "", "")
                ' Buscar_Tabla reports its pick through the shared Campo_ values. A key of 0 means
                ' nothing was chosen, so the field keeps its previous code, number and
                ' description.
                If CDbl(Campo_clave_tablas) <> 0 Then
                    TextBox8.Tag = Campo_clave_tablas
                    TextBox8.Text = Campo_numero_tablas
                    Label21.Text = Campo_descripcion_tablas
                End If
                ' Zeroing KeyAscii swallows the '*' so it never lands in the code field. It also
                ' keeps the '+' test below from matching on the same key press.
                KeyAscii = 0
            End If
            If KeyAscii = 43 Then
                Dim frm As New Nacionalidad
                ' ShowDialog blocks until the form closes, and its TextBox1 is read afterwards
                ' from the same object. The description is then fetched by number for EmpCodigo
                ' through Descripcion_Tabla rather than taken from that form.
                frm.ShowDialog()
                TextBox8.Tag = frm.TextBox1.Tag
                TextBox8.Text = frm.TextBox1.Text
                Label21.Text = funcion.Descripcion_Tabla("DESNACIONALIDAD", "NACIONALIDAD", "NUMNACIONALIDAD", TextBox8.Text, EmpCodigo)
                TextBox8.Focus()
                ' Marks the '+' as handled so it is not typed into the code field.
                e.Handled = True
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Civil status offers only the '*' lookup, using the same zero-key rule as nationality. Enter
    ''' then goes on to TextBox5.
    ''' </summary>
    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox5.Focus()
            End If
            If KeyAscii = 42 Then
                Call Buscar_Tabla("ESTADOCIVIL", "DESCIVIL", "CODCIVIL", "NUMCIVIL", "Buscar Estado Civil", "", "", "", "", "", "", "", "", "", "", "", "")
                If CDbl(Campo_clave_tablas) <> 0 Then
                    TextBox9.Tag = Campo_clave_tablas
                    TextBox9.Text = Campo_numero_tablas
                    Label22.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Enter on TextBox5 ends the second group: only Panel2 is shown and focus moves to the zone
    ''' combo.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Panel0.Visible = False
                Panel1.Visible = False
                Panel2.Visible = True
                Panel3.Visible = False
                Panel4.Visible = False
                FlatComboBox1.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' '+' opens the Zona form and takes its TextBox1.Tag as the new code. CargarZona then reloads
    ''' the list, and the same 0-clears rule used while loading is applied.
    ''' </summary>
    Private Sub FlatComboBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FlatComboBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                FlatComboBox2.Focus()
            End If
            If KeyAscii = 43 Then
                Dim frm As New Zona
                frm.ShowDialog()
                FlatComboBox1.Tag = frm.TextBox1.Tag
                ' The list is reloaded before SelectedValue is set, so an entry just created in
                ' the Zona form is present when it is selected.
                CargarZona()
                If Not Val(FlatComboBox1.Tag) = 0 Then
                    FlatComboBox1.SelectedValue = Val(FlatComboBox1.Tag)
                Else
                    FlatComboBox1.SelectedIndex = -1
                End If
                FlatComboBox1.Focus()
                e.Handled = True
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Department works like zone: '+' opens the Departamento form, CargarDepartamento reloads the
    ''' list, and the returned Tag is applied with the 0-clears rule.
    ''' </summary>
    Private Sub FlatComboBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FlatComboBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                FlatComboBox3.Focus()
            End If
            If KeyAscii = 43 Then
                Dim frm As New Departamento
                frm.ShowDialog()
                FlatComboBox2.Tag = frm.TextBox1.Tag
                CargarDepartamento()
                If Not Val(FlatComboBox2.Tag) = 0 Then
                    FlatComboBox2.SelectedValue = Val(FlatComboBox2.Tag)
                Else
                    FlatComboBox2.SelectedIndex = -1
                End If
                FlatComboBox2.Focus()
                e.Handled = True
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' City works like zone: '+' opens the Ciudad form, CargarCiudad reloads the list, and the
    ''' returned Tag is applied with the 0-clears rule. Enter moves on to TextBox17.
    ''' </summary>
    Private Sub FlatComboBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FlatComboBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox17.Focus()
            End If
            If KeyAscii = 43 Then
                Dim frm As New Ciudad
                frm.ShowDialog()
                FlatComboBox3.Tag = frm.TextBox1.Tag
                CargarCiudad()
                If Not Val(FlatComboBox3.Tag) = 0 Then
                    FlatComboBox3.SelectedValue = Val(FlatComboBox3.Tag)
                Else
                    FlatComboBox3.SelectedIndex = -1
                End If
                FlatComboBox3.Focus()
                e.Handled = True
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Enter moves from TextBox17 to TextBox7, the last field before the third panel.
    ''' </summary>
    Private Sub TextBox17_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox7.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Enter on TextBox7 shows only Panel3 and starts the work group at TextBox13.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Panel0.Visible = False
                Panel1.Visible = False
                Panel2.Visible = False
                Panel3.Visible = True
                Panel4.Visible = False
                TextBox13.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox13_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox13.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox14.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox14_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox14.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox10.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Cargo has the same two paths as nationality. '*' runs Buscar_Tabla on CARGO with the
    ''' zero-key rule, and '+' opens the Cargo form and refetches the description into Label23.
    ''' </summary>
    Private Sub TextBox10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox10.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox15.Focus()
            End If
            If KeyAscii = 42 Then
                Call Buscar_Tabla("CARGO", "DESCARGO", "CODCARGO", "NUMCARGO", "Buscar Cargo", "", "", "", "", "", "", "", "", "", "", "", "")
                If CDbl(Campo_clave_tablas) <> 0 Then
                    TextBox10.Tag = Campo_clave_tablas
                    TextBox10.Text = Campo_numero_tablas
                    Label23.Text = Campo_descripcion_tablas
                End If
                ' Swallows the '*' and stops the '+' branch below from running on the same key.
                KeyAscii = 0
            End If
            If KeyAscii = 43 Then
                Dim frm As New Cargo
                frm.ShowDialog()
                TextBox10.Tag = frm.TextBox1.Tag
                TextBox10.Text = frm.TextBox1.Text
                Label23.Text = funcion.Descripcion_Tabla("DESCARGO", "CARGO", "NUMCARGO", TextBox10.Text, EmpCodigo)
                TextBox10.Focus()
                e.Handled = True
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
   
    Private Sub TextBox15_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox15.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox18.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Enter on TextBox18 hands focus to the credit limit field TxtMoneda1.
    ''' </summary>
    Private Sub TextBox18_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox18.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda1.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Enter in the credit limit field moves on to TextBox16, where the spouse fields begin.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox16.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox16_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox16.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox21.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox21_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox21.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha3.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Fecha3 is the last link shown in the Enter chain and hands focus to TextBox4. As in the
    ''' other date fields, '*' shows Fecha1.Mensaje.
    ''' </summary>
    Private Sub Fecha3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox4.Focus()
            End If
            If KeyAscii = 42 Then
                Mensaje(Fecha1.Mensaje, Nothing)
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
#End Region
End Class
End Namespace
