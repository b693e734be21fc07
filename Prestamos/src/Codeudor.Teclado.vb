' Fills the form's fields from a record fetched by key, and steers keyboard entry through those
' fields. AsignarDataBindsBuscar gets a table from sentCodeudor.DsRecorrerDescripcion and binds
' its columns to text boxes, date fields, code/label trios and combo boxes. It then copies a
' summary onto Panel6 labels, loads the references and the grid, and removes the bindings again.
' The KeyPress handlers share one filter: a key is kept only if it appears in the shared string
' StringCadena, Enter moves focus onward, and an asterisk opens a lookup or a message. Entry is
' spread over Panel0 to Panel4, and lookups return their pick through the shared
' Campo_clave_tablas, Campo_numero_tablas and Campo_descripcion_tablas values, which are read
' right after Buscar_Tabla returns.
Imports System
Imports System.Data.SqlTypes
Imports System.Data.SQLClient
Imports System.Drawing.Color
Imports sentCodeudor

Namespace Prestamos
Partial Public Class Codeudor
    Inherits System.Windows.Forms.Form

#Region "Metodo para asignar databindings de la búsqueda"
    ''' <summary>
    ''' Loads the record for parametro into the form's controls, then leaves them unbound, so they
    ''' show the values without being tied to dtDescripcion.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)
        ' Adding a second binding for the same property of a control throws, so earlier bindings
        ' must be gone before the Add calls below run again.
        LimpiarDatabinds()
        dtDescripcion.Rows.Clear()
        ' The previous table is emptied before the variable is pointed at the fresh result.
        dtDescripcion = sentCodeudor.DsRecorrerDescripcion(parametro)
        ' Comparison binds tighter than Not, so this reads Not (Tag = 0): fields are bound only
        ' while TextBox1.Tag is nonzero. With a zero Tag the controls keep what they hold, yet
        ' references and the grid are still loaded below.
        If Not TextBox1.Tag = 0 Then
            ' Each binding shows the current row of dtDescripcion, which is the first row right
            ' after the table is bound.
            TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCODEUDOR"))
            TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NOMBRE"))
            TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "APELLIDO"))
            Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "INGRESO"))
            Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "NACIMIENTO"))
            TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "RUC"))

            ' Lookup fields keep the internal code in Tag, the visible number in Text and the
            ' description in a label. The asterisk lookups in TextBox8_KeyPress, TextBox9_KeyPress
            ' and TextBox10_KeyPress fill the same three places.
            TextBox8.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODNACIONALIDAD"))
            TextBox8.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMNACIONALIDAD"))
            Label21.DataBindings.Add(New Binding("Text", dtDescripcion, "DESNACIONALIDAD"))

            TextBox9.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCIVIL"))
            TextBox9.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCIVIL"))
            Label22.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCIVIL"))

            ' The next line reads Tag straight away, so it depends on the binding pushing the row
            ' value into Tag as it is added. Worked values: "1" or "True" check the box, while
            ' "0", "False" or blank leave it clear.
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
            ' TextoSQL is given the text just bound from LIMITECREDITO. Label61 below copies
            ' TxtMoneda1.Text after this call, so the summary shows whatever text the call leaves
            ' behind.
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)

            ' Combo boxes receive the code through Tag and are then selected by value by hand. Val
            ' turns the bound text into a number, and Nothing compares as 0. So a Tag of "12"
            ' selects the item whose value is 12, while "0" or an empty string gives 0 and clears
            ' the selection.
            FlatComboBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODZONA"))
            If Val(FlatComboBox1.Tag) <> Nothing Then
                FlatComboBox1.SelectedValue = Val(FlatComboBox1.Tag)
            Else
                FlatComboBox1.SelectedIndex = -1
            End If
            ' The department code follows the same rule: zero or blank leaves no item selected.
            FlatComboBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODDEPARTAMENTO"))
            If Val(FlatComboBox2.Tag) <> Nothing Then
                FlatComboBox2.SelectedValue = Val(FlatComboBox2.Tag)
            Else
                FlatComboBox2.SelectedIndex = -1
            End If
            ' The city code is handled the same way. Each combo's selection depends only on its
            ' own Tag.
            FlatComboBox3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCIUDAD"))
            If Val(FlatComboBox3.Tag) <> Nothing Then
                FlatComboBox3.SelectedValue = Val(FlatComboBox3.Tag)
            Else
                FlatComboBox3.SelectedIndex = -1
            End If
            ' Panel6 gets a read-only summary copied as plain text from the fields just bound.
            ' Because these are copies and not bindings, the labels keep their values after
            ' LimpiarDatabinds runs at the end.
            Panel6.Visible = True
            Label51.Text = TextBox5.Text
            Label53.Text = Label21.Text
            Label55.Text = Label22.Text
            Label57.Text = TextBox17.Text
            Label59.Text = TextBox13.Text
            Label61.Text = TxtMoneda1.Text
            Label63.Text = Fecha1.Text
            Label65.Text = Fecha2.Text
            ' The active flag is shown from the box state set above, so "1" and "True" both
            ' display as Sí.
            If CheckBox1.Checked = True Then
                Label67.Text = "Sí"
            Else
                Label67.Text = "No"
            End If
        End If
        ' These calls sit outside the If, so references and the grid are refreshed even when no
        ' field was bound.
        Call CargarReferencia()
        Call MostrarDataGrid()
        ' Unbinding last leaves the shown values in the controls but detaches them from
        ' dtDescripcion, so later typing in the fields no longer writes into the table.
        LimpiarDatabinds() 'para evitar la modificación y borrado con el grid
    End Sub
#End Region

#Region "Eventos keyDown y keyPress"

    ''' <summary>
    ''' Every KeyPress handler here follows one pattern. Asc gives the character code, InStr returns
    ''' 0 when that character is absent from StringCadena, and a zero code marks the key handled so
    ''' the control never receives it. Enter moves from TextBox1 to TextBox2.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' Enter (13) and asterisk (42) are screened here first, so they only act if StringCadena
        ' contains them. If StringCadena held just digits and Enter, a typed letter would give
        ' InStr 0 and be dropped.
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            ' Enter is not marked handled, so the character still passes to the control's own
            ' processing after focus has moved.
            If KeyAscii = 13 Then
                TextBox2.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' TextBox2 leads to TextBox3, whose Enter leaves the first page.
    ''' </summary>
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
    ''' Enter on the last field of the first page switches pages by making Panel1 the only visible
    ''' panel.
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
                ' Focus is set after the visibility changes: a control inside a hidden panel
                ' cannot take focus, so doing this first would leave focus where it was.
                Fecha1.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' In the date fields the asterisk calls Mensaje with Fecha1's Mensaje text. KeyAscii is not
    ''' reset afterwards, so the asterisk still reaches the field when StringCadena allows it.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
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
    ''' Fecha2 leads on to the nationality lookup field. Its asterisk branch calls Mensaje the same
    ''' way as Fecha1_KeyPress.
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
    ''' This handler has no Handles clause, so it runs only if attached with AddHandler. The
    ''' asterisk opens Buscar_Tabla over NACIONALIDAD, naming the description, code and number
    ''' columns that AsignarDataBindsBuscar binds to the same controls.
    ''' </summary>
    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox9.Focus()
            End If
            If KeyAscii = 42 Then
                Buscar_Tabla("NACIONALIDAD", "DESNACIONALIDAD", "CODNACIONALIDAD", "NUMNACIONALIDAD", "Buscar Nacionalidad", "", "", "", "", "", "", "", "", "", "", "", "")
                ' A zero key leaves the existing Tag, Text and label untouched, so the field keeps
                ' its earlier value.
                If Campo_clave_tablas <> 0 Then
                    TextBox8.Tag = Campo_clave_tablas
                    TextBox8.Text = Campo_numero_tablas
                    Label21.Text = Campo_descripcion_tablas
                End If
                ' Zeroing KeyAscii marks the asterisk handled, so it is not typed into the field
                ' once the lookup closes.
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' This is the same lookup pattern over ESTADOCIVIL, filling TextBox9 and Label22, and it also
    ''' has no Handles clause. Enter continues to TextBox5, whose Enter opens the next page.
    ''' </summary>
    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox5.Focus()
            End If
            If KeyAscii = 42 Then
                Buscar_Tabla("ESTADOCIVIL", "DESCIVIL", "CODCIVIL", "NUMCIVIL", "Buscar Estado Civil", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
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
    ''' Enter makes Panel2 the only visible page before focusing FlatComboBox1, for the same focus
    ''' reason as the earlier page switch.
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
    ''' Neither combo handler has a Handles clause. Once attached, the filter also drops typed
    ''' letters in the combo unless StringCadena lists them.
    ''' </summary>
    Private Sub FlatComboBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                FlatComboBox3.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter goes on to TextBox17, bound to DIRECCION.
    ''' </summary>
    Private Sub FlatComboBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox17.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' TextBox17 hands off to TextBox7, the field whose Enter opens Panel3.
    ''' </summary>
    Private Sub TextBox17_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox17.KeyPress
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
    ''' Enter shows Panel3 alone and starts it at TextBox13.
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

    ''' <summary>
    ''' Enter moves from TextBox13 to TextBox14.
    ''' </summary>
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

    ''' <summary>
    ''' Enter leads into TextBox10, the CARGO lookup field.
    ''' </summary>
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
    ''' This lookup over CARGO fills TextBox10's Tag and Text and Label23, the same trio bound from
    ''' CODCARGO, NUMCARGO and DESCARGO. Like the other lookups, it has no Handles clause.
    ''' </summary>
    Private Sub TextBox10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox15.Focus()
            End If
            If KeyAscii = 42 Then
                Buscar_Tabla("CARGO", "DESCARGO", "CODCARGO", "NUMCARGO", "Buscar Cargo", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox10.Tag = Campo_clave_tablas
                    TextBox10.Text = Campo_numero_tablas
                    Label23.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter moves from TextBox15 to TextBox18.
    ''' </summary>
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
    ''' TextBox18 hands off to TxtMoneda1, bound to LIMITECREDITO.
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
    ''' TxtMoneda1 gets the same character filter as the text boxes, so any digit or separator it
    ''' accepts must be listed in StringCadena.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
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

    ''' <summary>
    ''' Enter moves on to TextBox21, bound to NROCIPCONYUGE.
    ''' </summary>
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

    ''' <summary>
    ''' Enter leads into the third date field, Fecha3.
    ''' </summary>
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
    ''' This handler has no Handles clause. Its asterisk branch calls Mensaje with Fecha1's message,
    ''' as the other date fields do.
    ''' </summary>
    Private Sub Fecha3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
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

    ''' <summary>
    ''' This handler has no Handles clause. Enter moves on to TextBox6.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox6.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter from TextBox6 makes Panel4 the only visible page before focusing TextBox20 on it.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Panel0.Visible = False
                Panel1.Visible = False
                Panel2.Visible = False
                Panel3.Visible = False
                Panel4.Visible = True
                TextBox20.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter moves from TextBox20 to TextBox11.
    ''' </summary>
    Private Sub TextBox20_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox20.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox11.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' This handler has no Handles clause. Enter moves on to TextBox12, the last field of the last
    ''' page.
    ''' </summary>
    Private Sub TextBox11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox12.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter on the final field returns to Panel0 and focuses cmdGrabar instead of a field, which
    ''' closes the page cycle.
    ''' </summary>
    Private Sub TextBox12_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Panel0.Visible = True
                Panel1.Visible = False
                Panel2.Visible = False
                Panel3.Visible = False
                Panel4.Visible = False
                cmdGrabar.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ' Eventos KeyDown
    Private Sub TextBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        ' Up and Down cycle through TextBox1 to TextBox3 with wraparound: Up from TextBox1 jumps
        ' to TextBox3. Setting Handled stops the text box from also acting on the arrow key.
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()
                e.Handled = True
                Exit Select
            Case Keys.Down
                TextBox2.Focus()
                e.Handled = True
                Exit Select
        End Select
    End Sub
    ''' <summary>
    ''' In TextBox2, Up goes back to TextBox1 and Down moves on to TextBox3.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
                e.Handled = True
                Exit Select
            Case Keys.Down
                TextBox3.Focus()
                e.Handled = True
                Exit Select
        End Select
    End Sub
    ''' <summary>
    ''' Down from TextBox3 wraps to TextBox1, closing the loop that TextBox1_KeyDown opens with Up.
    ''' </summary>
    Private Sub TextBox3_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
                e.Handled = True
                Exit Select
            Case Keys.Down
                TextBox1.Focus()
                e.Handled = True
                Exit Select
        End Select
    End Sub
#End Region
End Class
End Namespace
