' Loads one association record into the form's controls by binding them to a DataTable row, then
' copies part of the result as plain text and handles Enter-key moves between fields.
' AsignarDataBinds gets the record code from the current dtCodigo row through TextBox1's Tag,
' while AsignarDataBindsBuscar receives it as an argument. Both fetch the row into the shared
' dtDescripcion field with DsRecorrerDescripcion and, for a nonzero code, bind the same list of
' columns. Each loader calls LimpiarDatabinds first and last, and reads the bound controls only
' between those two calls. The KeyPress handlers reject characters not found in StringCadena and,
' on Enter, move focus or switch the visible panel.
Imports sentAsociacion
Imports sentCliente
Imports sentCobrador
Imports sentVendedor
Imports sentMonedas
Imports sentPrestamo
Imports sentCotizaciones
Imports sentSeguro
Namespace Prestamos
Partial Public Class Asociacion
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Fills the form from the association selected in dtCodigo, which must have a current row,
    ''' because the code arrives only through TextBox1's Tag binding. If that code converts to 0,
    ''' only the Tag binding is made, and the field bindings, account checks and summary panel are
    ''' all skipped. Panel6 then keeps whatever visibility it already had. The column list is the
    ''' same as in AsignarDataBindsBuscar, so a column added to one method has to be added to the
    ''' other.
    ''' </summary>
    Private Sub AsignarDataBinds()
        'Codigo Integro
        LimpiarDatabinds()
        ' Tag holds the internal CODASOCIACION out of view. The next two lines read this Tag at
        ' once, so they depend on the binding having already pushed the current dtCodigo row's
        ' value.
        TextBox1.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtCodigo, "CODASOCIACION"))
        ' The old table's rows are cleared before the field is replaced by the table the lookup
        ' returns, and every binding below refers to that new table.
        dtDescripcion.Rows.Clear()
        ' Val turns the bound Tag into a number, so a Tag holding 25 becomes 25, and that number
        ' is the code passed to the lookup.
        dtDescripcion = DsRecorrerDescripcion(Val(TextBox1.Tag))
        If (TextBox1.Tag <> 0) Then
            ' From here TextBox1 carries two bindings from different tables: Tag from dtCodigo
            ' with the internal code, and Text from dtDescripcion with the visible number.
            TextBox1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMASOCIACION"))
            TextBox2.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESCRIPCION"))
            TextBox4.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "CONTACTO"))
            TextBox5.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "RUC"))
            TextBox17.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DIRECCION"))
            TextBox16.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "FIRMASAUTORIZADAS"))
            TextBox12.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "TELEFONO"))
            TextBox9.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "FAX"))
            TextBox10.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "EMAIL"))
            TextBox11.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "WEB"))
            ' The three dates bind to the Text of the Fecha controls. The summary labels further
            ' down copy that same text, not a date value.
            Fecha1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "FECHAINGRESO"))
            Fecha2.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "FECHACIERRE"))
            Fecha3.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "FECHAANIVERSARIO"))
            ' Each lookup uses the same pattern: the TextBox Tag holds the foreign code, its Text
            ' holds the number shown, and the paired Label holds the description, all from the
            ' same row. Department, city, zone, collector, seller, currency and the six accounts
            ' below all follow it.
            TextBox6.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODDEPARTAMENTO"))
            TextBox6.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMDEPARTAMENTO"))
            Label51.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESDEPARTAMENTO"))
            TextBox7.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODCIUDAD"))
            TextBox7.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMCIUDAD"))
            Label52.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESCIUDAD"))
            TextBox8.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODZONA"))
            TextBox8.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMZONA"))
            Label54.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESZONA"))

            '//////////////////////////////////////////////////////////////////////////
            TextBox13.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODCOBRADOR"))
            TextBox13.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMCOBRADOR"))
            Label14.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESCOBRADOR"))
            TextBox14.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODVENDEDOR"))
            TextBox14.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMVENDEDOR"))
            Label21.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESVENDEDOR"))
            '///////////////////////////////////////////////////////////////////////
            TextBox3.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODMONEDA"))
            TextBox3.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMMONEDA"))
            Label16.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESMONEDA"))
            ' DecimalMoneda is placed after the currency bindings of TextBox3 and Label16 and
            ' before the amount fields are bound. Moving the call would change which new values
            ' are already in the controls when it runs.
            DecimalMoneda()
            TextBox20.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "OBSERVACION"))
            TxtConta2.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CUENTACLIENTE")) 'EL TAG es como una variable
            TxtConta2.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMPLANCUENTACLIENTE"))
            Label41.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESPLANCUENTACLIENTE"))
            TxtConta3.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CUENTAINTAVENCER"))
            TxtConta3.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMPLANCUENTAINTVENCER"))
            Label34.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESPLANCUENTAINTVENCER"))
            TxtConta4.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CUENTINTCOBRADO"))
            TxtConta4.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMPLANCUENTAINTCOBRADO"))
            Label46.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESPLANCUENTAINTCOBRADO"))
            TxtConta5.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CUENTABONIFIPAGADA"))
            TxtConta5.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMPLANCUENTABONPAGADA"))
            Label24.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESPLANCUENTABONPAGADA"))
            TxtConta6.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CUENTAINTDOCADEVENGAR"))
            TxtConta6.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMPLANCUENTADOCDEVENGAR"))
            Label25.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESPLANCUENTADOCDEVENGAR"))
            TxtConta7.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CUENTADEUDORESVARIOS"))
            TxtConta7.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMPLANCUENTADEUDORESVARIOS"))
            Label43.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESPLANCUENTADEUDORESVARIOS"))
            ' Each account control is tested only after both its Tag and its Text are bound. A
            ' code of 0 sets Reset, and any other code passes the control's own bound number back
            ' through SetText. The six blocks differ only in the control they touch.
            If TxtConta2.Tag = 0 Then
                TxtConta2.Reset = True
            Else
                TxtConta2.SetText(TxtConta2.Text)
            End If
            If TxtConta3.Tag = 0 Then
                TxtConta3.Reset = True
            Else
                TxtConta3.SetText(TxtConta3.Text)
            End If
            If TxtConta4.Tag = 0 Then
                TxtConta4.Reset = True
            Else
                TxtConta4.SetText(TxtConta4.Text)
            End If
            If TxtConta5.Tag = 0 Then
                TxtConta5.Reset = True
            Else
                TxtConta5.SetText(TxtConta5.Text)
            End If
            If TxtConta6.Tag = 0 Then
                TxtConta6.Reset = True
            Else
                TxtConta6.SetText(TxtConta6.Text)
            End If
            If TxtConta7.Tag = 0 Then
                TxtConta7.Reset = True
            Else
                TxtConta7.SetText(TxtConta7.Text)
            End If

            ' All five numeric fields are bound first, and only then does each pass its bound Text
            ' to TextoSQL, so every call sees the value from the new row.
            TxtMoneda3.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "PORCENTAJEDES"))
            TxtMoneda1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "CREDITO"))
            TxtMoneda2.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "BONIFICACION"))
            TxtMoneda4.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DIACOBROPLANILLA1"))
            TxtMoneda5.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DIACOBROPLANILLA2"))
            TxtMoneda3.TextoSQL(TxtMoneda3.Text)
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)
            TxtMoneda4.TextoSQL(TxtMoneda4.Text)
            TxtMoneda5.TextoSQL(TxtMoneda5.Text)

            '///////////Panel Datos Sinteticos ////////////////////////
            Me.Panel6.Visible = True
            ' These labels get one-time copies of the bound texts, taken before the closing
            ' LimpiarDatabinds. They are not bound themselves, so they change only when assigned
            ' again.
            Me.Label48.Text = Me.TextBox5.Text
            Me.Label57.Text = Me.TextBox10.Text
            Me.Label59.Text = Me.TextBox11.Text
            Me.Label61.Text = Me.TextBox12.Text
            Me.Label4.Text = Me.Fecha2.Text
            Me.Label65.Text = Me.TextBox9.Text
            Me.Label67.Text = Me.TextBox17.Text
            Me.Label69.Text = Me.Fecha3.Text
            Me.Label71.Text = Me.Fecha1.Text
            '////////////////////////////////////////////////////////////
        End If
        ' This second call comes after every read of a bound Tag or Text, so any new step that
        ' reads those values must stay above it.
        LimpiarDatabinds()

    End Sub

    ''' <summary>
    ''' Loads the same way as AsignarDataBinds, but takes the code from parametro, so no current
    ''' dtCodigo row is needed. TextBox1.Tag is not bound here, and TextBox1 gets only the visible
    ''' NUMASOCIACION. With parametro 0 the lookup still runs, but no control gets bound.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)
        'Codigo Integro
        LimpiarDatabinds()
        dtDescripcion.Rows.Clear()
        dtDescripcion = DsRecorrerDescripcion(parametro)
        ' Both the row loaded and whether any field gets bound depend on parametro, the code
        ' being searched.
        If (parametro <> 0) Then
            ' The bindings from here to the panel copy match AsignarDataBinds one for one, so both
            ' lists must change together.
            TextBox1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMASOCIACION"))
            TextBox2.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESCRIPCION"))
            TextBox4.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "CONTACTO"))
            TextBox5.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "RUC"))
            TextBox17.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DIRECCION"))
            TextBox16.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "FIRMASAUTORIZADAS"))
            TextBox12.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "TELEFONO"))
            TextBox9.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "FAX"))
            TextBox10.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "EMAIL"))
            TextBox11.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "WEB"))
            Fecha1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "FECHAINGRESO"))
            Fecha2.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "FECHACIERRE"))
            Fecha3.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "FECHAANIVERSARIO"))
            TextBox6.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODDEPARTAMENTO"))
            TextBox6.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMDEPARTAMENTO"))
            Label51.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESDEPARTAMENTO"))
            TextBox7.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODCIUDAD"))
            TextBox7.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMCIUDAD"))
            Label52.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESCIUDAD"))
            TextBox8.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODZONA"))
            TextBox8.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMZONA"))
            Label54.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESZONA"))

            '//////////////////////////////////////////////////////////////////////////
            TextBox13.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODCOBRADOR"))
            TextBox13.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMCOBRADOR"))
            Label14.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESCOBRADOR"))
            TextBox14.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODVENDEDOR"))
            TextBox14.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMVENDEDOR"))
            Label21.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESVENDEDOR"))
            '///////////////////////////////////////////////////////////////////////
            TextBox3.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODMONEDA"))
            TextBox3.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMMONEDA"))
            Label16.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESMONEDA"))
            ' This call has the same placement rule as in AsignarDataBinds: after the currency
            ' bindings and before the amount bindings.
            DecimalMoneda()
            TextBox20.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "OBSERVACION"))
            TxtConta2.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CUENTACLIENTE")) 'EL TAG es como una variable
            TxtConta2.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMPLANCUENTACLIENTE"))
            Label41.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESPLANCUENTACLIENTE"))
            TxtConta3.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CUENTAINTAVENCER"))
            TxtConta3.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMPLANCUENTAINTVENCER"))
            Label34.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESPLANCUENTAINTVENCER"))
            TxtConta4.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CUENTINTCOBRADO"))
            TxtConta4.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMPLANCUENTAINTCOBRADO"))
            Label46.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESPLANCUENTAINTCOBRADO"))
            TxtConta5.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CUENTABONIFIPAGADA"))
            TxtConta5.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMPLANCUENTABONPAGADA"))
            Label24.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESPLANCUENTABONPAGADA"))
            TxtConta6.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CUENTAINTDOCADEVENGAR"))
            TxtConta6.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMPLANCUENTADOCDEVENGAR"))
            Label25.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESPLANCUENTADOCDEVENGAR"))
            TxtConta7.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CUENTADEUDORESVARIOS"))
            TxtConta7.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMPLANCUENTADEUDORESVARIOS"))
            Label43.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESPLANCUENTADEUDORESVARIOS"))
            ' These account checks must stay below their Tag and Text bindings, or they would test
            ' the values left over from before this load.
            If TxtConta2.Tag = 0 Then
                TxtConta2.Reset = True
            Else
                TxtConta2.SetText(TxtConta2.Text)
            End If
            If TxtConta3.Tag = 0 Then
                TxtConta3.Reset = True
            Else
                TxtConta3.SetText(TxtConta3.Text)
            End If
            If TxtConta4.Tag = 0 Then
                TxtConta4.Reset = True
            Else
                TxtConta4.SetText(TxtConta4.Text)
            End If
            If TxtConta5.Tag = 0 Then
                TxtConta5.Reset = True
            Else
                TxtConta5.SetText(TxtConta5.Text)
            End If
            If TxtConta6.Tag = 0 Then
                TxtConta6.Reset = True
            Else
                TxtConta6.SetText(TxtConta6.Text)
            End If
            If TxtConta7.Tag = 0 Then
                TxtConta7.Reset = True
            Else
                TxtConta7.SetText(TxtConta7.Text)
            End If

            TxtMoneda3.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "PORCENTAJEDES"))
            TxtMoneda1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "CREDITO"))
            TxtMoneda2.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "BONIFICACION"))
            TxtMoneda4.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DIACOBROPLANILLA1"))
            TxtMoneda5.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DIACOBROPLANILLA2"))
            ' As in AsignarDataBinds, these TextoSQL calls run only after all five amount bindings
            ' exist.
            TxtMoneda3.TextoSQL(TxtMoneda3.Text)
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)
            TxtMoneda4.TextoSQL(TxtMoneda4.Text)
            TxtMoneda5.TextoSQL(TxtMoneda5.Text)

            '///////////Panel Datos Sinteticos ////////////////////////
            Me.Panel6.Visible = True
            ' These are plain copies taken before the closing LimpiarDatabinds, so the summary
            ' shows the loaded row as text.
            Me.Label48.Text = Me.TextBox5.Text
            Me.Label57.Text = Me.TextBox10.Text
            Me.Label59.Text = Me.TextBox11.Text
            Me.Label61.Text = Me.TextBox12.Text
            Me.Label4.Text = Me.Fecha2.Text
            Me.Label65.Text = Me.TextBox9.Text
            Me.Label67.Text = Me.TextBox17.Text
            Me.Label69.Text = Me.Fecha3.Text
            Me.Label71.Text = Me.Fecha1.Text
            '////////////////////////////////////////////////////////////
        End If
        ' Nothing after this point reads the bound controls; new reads of bound values belong
        ' above this call.
        LimpiarDatabinds()

    End Sub
    '-------------------------------- CODIGO AÑADIDO
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        ' The typed character becomes its character code in a local variable. Setting this
        ' variable to 0 only marks the key as rejected; it changes nothing in the event data.
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' InStr returns 0 when the character appears nowhere in StringCadena, and that character
        ' is then rejected. The Enter branch is reached only when carriage return is itself one of
        ' StringCadena's characters.
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        ElseIf KeyAscii = 13 Then
            ' Focus moves to the description field, but e.Handled stays False, so TextBox1 still
            ' receives the Enter character.
            TextBox2.Focus()
        End If
        ' Setting e.Handled is the step that actually keeps a rejected character out of the box.
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' This uses the same StringCadena filter as TextBox1, so Enter acts only if carriage
        ' return passes the filter.
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                ' On Enter, only Panel1 is shown, with the other five panels hidden, and the first
                ' date field gets focus.
                Panel0.Visible = False : Panel1.Visible = True : Panel2.Visible = False : Panel3.Visible = False : Panel4.Visible = False : Panel5.Visible = False
                Fecha1.Focus()
                ' Unlike the TextBox1 and TextBox3 handlers, this one marks Enter as handled, so
                ' TextBox2 never receives that character.
                e.Handled = True
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        ElseIf KeyAscii = 13 Then
            ' On Enter, focus moves from the currency field to the first amount field, TxtMoneda1,
            ' under the same StringCadena condition.
            TxtMoneda1.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                ' On Enter, only Panel3 is shown, with the other five panels hidden, and e.Handled
                ' stays False on this path.
                Panel0.Visible = False : Panel1.Visible = False : Panel2.Visible = False : Panel3.Visible = True : Panel4.Visible = False : Panel5.Visible = False
                ' Focus goes to the collector field TextBox13 when it is visible, and otherwise to
                ' the currency field TextBox3, so the move lands on a visible field.
                If TextBox13.Visible = True Then TextBox13.Focus() Else TextBox3.Focus()
            End If
        End If
        ' A character rejected by the filter is suppressed here, as in the other three handlers.
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
End Class
End Namespace
