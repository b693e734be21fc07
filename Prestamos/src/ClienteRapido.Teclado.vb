' Handles keyboard entry and record loading for the ClienteRapido client form.
' AsignarDataBindsBuscar fetches one client through sentCliente.DsRecorrerDescripcion into
' dtDescripcion, binds its columns to the form's controls, copies some values into summary labels,
' and then runs LimpiarDatabinds again. The KeyPress handlers all follow one pattern. A character
' missing from StringCadena is swallowed, and Enter moves focus along a fixed chain of fields,
' switching which of Panel0 to Panel4 is visible at section boundaries. On lookup fields, '*' runs
' Buscar_Tabla, or shows a date field's Mensaje, and '+' opens another form modally and reads the
' chosen value back from that form's TextBox1.
Imports System.Data.SqlClient


Imports Reportes

Imports sentCliente
Imports sentSolicitudPrestamoCliente


Namespace Prestamos
Partial Public Class ClienteRapido
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the client identified by parametro into the form. dtDescripcion is replaced by
    ''' whatever DsRecorrerDescripcion returns, and controls are bound only when TextBox1.Tag is not
    ''' 0. CargarReferencia and MostrarDataGrid run in both cases.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)

        ' Runs before any Binding is added, because every control below receives a new Binding on
        ' each call and Windows Forms rejects a second Binding on the same property of one
        ' control.
        LimpiarDatabinds()


        dtDescripcion.Rows.Clear()
        dtDescripcion = sentCliente.DsRecorrerDescripcion(parametro)
        ' When TextBox1.Tag is 0, no field is bound or summarized, and the controls stay as
        ' LimpiarDatabinds left them.
        If Not (TextBox1.Tag = 0) Then

            TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCLIENTE"))


            TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NOMBRE"))
            TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "APELLIDO"))

            Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "INGRESO"))
            Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "NACIMIENTO"))

            TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "RUC"))

            ' Lookup fields carry two values: the key column goes to Tag and the visible number
            ' goes to Text, while the paired label shows the description. The '*' and '+' keyboard
            ' handlers below write to the same three places.
            TextBox8.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODNACIONALIDAD"))
            TextBox8.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMNACIONALIDAD"))
            Label21.DataBindings.Add(New Binding("Text", dtDescripcion, "DESNACIONALIDAD"))

            TextBox9.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCIVIL"))
            TextBox9.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCIVIL"))
            Label22.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCIVIL"))
            CheckBox1.DataBindings.Add(New Binding("Checked", dtDescripcion, "ACTIVO"))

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

            'se llena el textbox 
            If TxtConta1.Tag = 0 Then
                ' A zero account key resets the account box. Otherwise SetText is given the box's
                ' own bound Text, which is the number from NUMPLANCUENTA.
                TxtConta1.Reset = True
            Else
                TxtConta1.SetText(TxtConta1.Text)
            End If

            TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "LIMITECREDITO"))
            ' TextoSQL receives the credit limit that the binding has just placed in Text.
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)

            ' Each combo box receives its key through Tag and then selects by that key. A Tag of
            ' "7" selects the item whose value is 7, while a Tag that Val reads as 0 clears the
            ' selection by setting index -1. The same step follows each '+' dialog further down.
            FlatComboBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODZONA"))
            If Not (Val(FlatComboBox1.Tag) = 0) Then
                FlatComboBox1.SelectedValue = Val(FlatComboBox1.Tag)
            Else
                FlatComboBox1.SelectedIndex = -1
            End If

            FlatComboBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODDEPARTAMENTO"))
            If Not (Val(FlatComboBox2.Tag) = 0) Then
                FlatComboBox2.SelectedValue = Val(FlatComboBox2.Tag)
            Else
                FlatComboBox2.SelectedIndex = -1
            End If

            FlatComboBox3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCIUDAD"))
            If Not (Val(FlatComboBox3.Tag) = 0) Then
                FlatComboBox3.SelectedValue = Val(FlatComboBox3.Tag)
            Else
                FlatComboBox3.SelectedIndex = -1
            End If

            ' The summary labels are filled while the bindings still exist. Because these are
            ' plain assignments, the labels keep their text after the closing LimpiarDatabinds
            ' call.
            Panel6.Visible = True
            Label51.Text = TextBox5.Text
            Label53.Text = Label21.Text
            Label55.Text = Label22.Text
            Label57.Text = TextBox17.Text
            Label59.Text = TextBox13.Text
            Label61.Text = TxtMoneda1.Text
            Label63.Text = Fecha1.Text
            Label65.Text = Fecha2.Text
            ' The bound Boolean is shown to the user as the text "Sí" or "No" rather than as a
            ' check mark.
            If CheckBox1.Checked Then
                Label67.Text = "Sí"
            Else
                Label67.Text = "No"
            End If
        End If

        ' These calls sit outside the TextBox1.Tag check, so they run even when nothing was bound.
        CargarReferencia()
        MostrarDataGrid()
        ' Repeated after the summary is built, so the next call finds the controls in the same
        ' state this call started from.
        LimpiarDatabinds()

    End Sub

    ''' <summary>
    ''' Each handler first looks up the typed character in StringCadena with InStr. A result of 0
    ''' means the character is not allowed, so eval is forced to 0 and the key is marked handled. On
    ''' Enter (13), this handler moves focus to TextBox2.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim eval As Short

        eval = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(eval)) = 0 Then
            eval = 0
        Else
            If eval = 13 Then
                TextBox2.Focus()
            End If
        End If

        ' An eval of 0 means the key was rejected or already consumed, and setting Handled keeps
        ' the character out of the control.
        If eval = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Enter moves focus from TextBox2 to TextBox3.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim eval As Short

        eval = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(eval)) = 0 Then
            eval = 0
        Else
            If eval = 13 Then
                TextBox3.Focus()
            End If
        End If

        If eval = 0 Then e.Handled = True

    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim eval As Short

        eval = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(eval)) = 0 Then
            eval = 0
        Else
            ' Enter on TextBox3 closes the first section: only Panel1 stays visible, and focus
            ' moves to Fecha1.
            If eval = 13 Then
                Panel0.Visible = False
                Panel1.Visible = True
                Panel2.Visible = False
                Panel3.Visible = False
                Panel4.Visible = False
                Fecha1.Focus()
            End If
        End If

        If eval = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Enter moves focus to Fecha2, and '*' (42) passes Fecha1.Mensaje to Mensaje. Because eval is
    ''' not zeroed in the '*' branch, the '*' character still reaches the control.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim eval As Short

        eval = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(eval)) = 0 Then
            eval = 0
        Else
            If eval = 13 Then
                Fecha2.Focus()
            End If
            If eval = 42 Then
                Mensaje(Fecha1.Mensaje, Nothing)
            End If
        End If
        If eval = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Same pattern as Fecha1: Enter moves focus to TextBox8, and '*' shows Fecha2.Mensaje without
    ''' suppressing the character.
    ''' </summary>
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress

        Dim eval As Short

        eval = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(eval)) = 0 Then
            eval = 0
        Else
            If eval = 13 Then
                TextBox8.Focus()

            End If
            If eval = 42 Then
                Mensaje(Fecha2.Mensaje, Nothing)
            End If
        End If

        If eval = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Enter moves focus to TextBox9, '*' searches NACIONALIDAD, and '+' opens the Nacionalidad
    ''' form.
    ''' </summary>
    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        Dim eval As Short

        eval = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(eval)) = 0 Then
            eval = 0
        Else
            If eval = 13 Then
                TextBox9.Focus()
            End If

            If eval = 42 Then ''Busca
                ' Buscar_Tabla receives the table name, its description, key and number columns,
                ' and a title. Afterwards, a nonzero Campo_clave_tablas is copied, together with
                ' Campo_numero_tablas and Campo_descripcion_tablas, into Tag, Text and Label21. A
                ' zero leaves the field as it was.
                Buscar_Tabla("NACIONALIDAD", "DESNACIONALIDAD", "CODNACIONALIDAD", "NUMNACIONALIDAD", "Buscar Nacionalidad", "", "", "", "", "", "", "", "", "", "", "", "")
                If Not (Campo_clave_tablas = 0) Then
                    TextBox8.Tag = Campo_clave_tablas
                    TextBox8.Text = Campo_numero_tablas
                    Label21.Text = Campo_descripcion_tablas
                End If
                ' Zeroing eval discards the '*' itself, so it is not typed into the field.
                eval = 0
            End If

            ' The dialog's TextBox1 values are read before Dispose. They are copied without any
            ' zero check, so whatever that form's TextBox1 holds overwrites the nationality
            ' fields.
            If eval = 43 Then
                Dim GOBJETO As New Nacionalidad
                GOBJETO.ShowDialog()
                TextBox8.Tag = GOBJETO.TextBox1.Tag
                TextBox8.Text = GOBJETO.TextBox1.Text
                GOBJETO.Dispose()

                ' The description is fetched by the number text rather than the key, and the
                ' lookup is scoped by EmpCodigo.
                Label21.Text = funcion.Descripcion_Tabla("DESNACIONALIDAD", "NACIONALIDAD", "NUMNACIONALIDAD", TextBox8.Text, EmpCodigo)
                TextBox8.Focus()
                e.Handled = True

            End If
        End If

        If eval = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Enter moves focus to TextBox5 rather than to the next numbered box, and '*' runs the
    ''' Buscar_Tabla pattern on ESTADOCIVIL.
    ''' </summary>
    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        Dim eval As Short

        eval = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(eval)) = 0 Then
            eval = 0
        Else
            If eval = 13 Then
                TextBox5.Focus()
            End If
            'boton de  busqueda
            If eval = 42 Then


                ' Same lookup pattern as nationality, with results going into TextBox9 and
                ' Label22. A zero key leaves the field as it was.
                Buscar_Tabla("ESTADOCIVIL", "DESCIVIL", "CODCIVIL", "NUMCIVIL", "Buscar Estado Civil", "", "", "", "", "", "", "", "", "", "", "", "")

                If Not (Campo_clave_tablas = 0) Then

                    TextBox9.Tag = Campo_clave_tablas
                    TextBox9.Text = Campo_numero_tablas
                    Label22.Text = Campo_descripcion_tablas

                End If
                eval = 0
            End If


        End If

        If eval = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Enter on TextBox5 closes the second section: only Panel2 stays visible, and focus moves to
    ''' the first combo box.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim eval As Short

        eval = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(eval)) = 0 Then
            eval = 0
        Else
            If eval = 13 Then
                Panel0.Visible = False
                Panel1.Visible = False
                Panel2.Visible = True
                Panel3.Visible = False
                Panel4.Visible = False
                FlatComboBox1.Focus()
            End If
        End If

        If eval = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Enter moves focus to FlatComboBox2, and '+' opens the Zona form and selects whatever key it
    ''' leaves in its TextBox1.Tag.
    ''' </summary>
    Private Sub FlatComboBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FlatComboBox1.KeyPress
        Dim eval As Short

        eval = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(eval)) = 0 Then
            eval = 0
        Else
            If eval = 13 Then
                FlatComboBox2.Focus()
            End If
            If eval = 43 Then
                Dim PZona As New Zona
                PZona.ShowDialog()
                FlatComboBox1.Tag = PZona.TextBox1.Tag
                PZona.Dispose()
                ' The list is reloaded before selecting, so SelectedValue is matched against the
                ' entries as they stand after the dialog closed.
                CargarZona()
                If Not (Val(FlatComboBox1.Tag) = 0) Then
                    FlatComboBox1.SelectedValue = Val(FlatComboBox1.Tag)
                Else
                    FlatComboBox1.SelectedIndex = -1
                End If
                FlatComboBox1.Focus()
                e.Handled = True
            End If

        End If

        If eval = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Same pattern as the zone combo: Enter moves focus to FlatComboBox3, and '+' opens
    ''' Departamento and then reloads the list with CargarDepartamento before selecting.
    ''' </summary>
    Private Sub FlatComboBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FlatComboBox2.KeyPress
        Dim eval As Short

        eval = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(eval)) = 0 Then
            eval = 0
        Else
            If eval = 13 Then
                FlatComboBox3.Focus()
            End If
            If eval = 43 Then
                Dim PDepartamento As New Departamento
                PDepartamento.ShowDialog()
                FlatComboBox2.Tag = PDepartamento.TextBox1.Tag
                PDepartamento.Dispose()
                CargarDepartamento()
                If Not (Val(FlatComboBox2.Tag) = 0) Then
                    FlatComboBox2.SelectedValue = Val(FlatComboBox2.Tag)
                Else
                    FlatComboBox2.SelectedIndex = -1
                End If
                FlatComboBox2.Focus()
                e.Handled = True
            End If

        End If
        If eval = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Same pattern: '+' opens Ciudad and reloads with CargarCiudad, and Enter leaves the combo
    ''' boxes for TextBox17.
    ''' </summary>
    Private Sub FlatComboBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FlatComboBox3.KeyPress
        Dim eval As Short

        eval = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(eval)) = 0 Then
            eval = 0
        Else
            If eval = 13 Then
                TextBox17.Focus()
            End If
            If eval = 43 Then
                Dim PCiudad As New Ciudad
                PCiudad.ShowDialog()
                FlatComboBox3.Tag = PCiudad.TextBox1.Tag
                PCiudad.Dispose()
                CargarCiudad()
                If Not (Val(FlatComboBox3.Tag) = 0) Then
                    FlatComboBox3.SelectedValue = Val(FlatComboBox3.Tag)
                Else
                    FlatComboBox3.SelectedIndex = -1
                End If
                FlatComboBox3.Focus()
                e.Handled = True
            End If

        End If

        If eval = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Enter moves focus from TextBox17 to TextBox7; no lookup keys are handled here.
    ''' </summary>
    Private Sub TextBox17_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim eval As Short

        eval = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(eval)) = 0 Then
            eval = 0
        Else
            If eval = 13 Then
                TextBox7.Focus()
            End If

        End If
        If eval = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim eval As Short

        eval = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(eval)) = 0 Then
            eval = 0
        Else
            ' Enter on TextBox7 closes the third section: only Panel3 stays visible, and focus
            ' moves to TextBox13.
            If eval = 13 Then
                Panel0.Visible = False
                Panel1.Visible = False
                Panel2.Visible = False
                Panel3.Visible = True
                Panel4.Visible = False
                TextBox13.Focus()
            End If
        End If
        If eval = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Enter moves focus to TextBox14.
    ''' </summary>
    Private Sub TextBox13_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox13.KeyPress
        Dim eval As Short

        eval = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(eval)) = 0 Then
            eval = 0
        Else
            If eval = 13 Then
                TextBox14.Focus()
            End If

        End If
        If eval = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Enter moves focus to TextBox10, the field with lookup keys.
    ''' </summary>
    Private Sub TextBox14_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox14.KeyPress
        Dim eval As Short

        eval = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(eval)) = 0 Then
            eval = 0
        Else

            If eval = 13 Then
                TextBox10.Focus()
            End If
        End If

        If eval = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Enter moves focus to TextBox15, '*' searches CARGO into TextBox10 and Label23, and '+' opens
    ''' the Cargo form.
    ''' </summary>
    Private Sub TextBox10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox10.KeyPress
        Dim eval As Short

        eval = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(eval)) = 0 Then
            eval = 0
        Else
            If eval = 13 Then
                TextBox15.Focus()
            End If
            'boton de  busqueda
            If eval = 42 Then


                Buscar_Tabla("CARGO", "DESCARGO", "CODCARGO", "NUMCARGO", "Buscar Cargo", "", "", "", "", "", "", "", "", "", "", "", "")

                If Not (Campo_clave_tablas = 0) Then

                    TextBox10.Tag = Campo_clave_tablas
                    TextBox10.Text = Campo_numero_tablas
                    Label23.Text = Campo_descripcion_tablas

                End If
                eval = 0
            End If

            If eval = 43 Then

                Dim Gcargo As New Cargo
                Gcargo.ShowDialog()
                TextBox10.Tag = Gcargo.TextBox1.Tag
                TextBox10.Text = Gcargo.TextBox1.Text
                Gcargo.Dispose()

                ' As with nationality, the description is fetched by the number text and EmpCodigo
                ' after the dialog has been disposed.
                Label23.Text = funcion.Descripcion_Tabla("DESCARGO", "CARGO", "NUMCARGO", TextBox10.Text, EmpCodigo)
                TextBox10.Focus()
                e.Handled = True
            End If

        End If
        If eval = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Enter moves focus to TextBox18.
    ''' </summary>
    Private Sub TextBox15_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox15.KeyPress
        Dim eval As Short

        eval = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(eval)) = 0 Then
            eval = 0
        Else
            If eval = 13 Then
                TextBox18.Focus()
            End If

        End If

        If eval = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Enter moves focus to TxtMoneda1.
    ''' </summary>
    Private Sub TextBox18_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox18.KeyPress
        Dim eval As Short

        eval = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(eval)) = 0 Then
            eval = 0
        Else

            If eval = 13 Then
                TxtMoneda1.Focus()
            End If

        End If

        If eval = 0 Then e.Handled = True

    End Sub
    ''' <summary>
    ''' Enter moves focus to TxtConta1, the last step of the Enter chain in this file.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim eval As Short

        eval = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(eval)) = 0 Then
            eval = 0
        Else

            If eval = 13 Then
                TxtConta1.Focus()
            End If

        End If

        If eval = 0 Then e.Handled = True

    End Sub

End Class
End Namespace
