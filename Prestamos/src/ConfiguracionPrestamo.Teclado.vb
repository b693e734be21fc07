' Loads one configuration record into the form's edit controls and handles the keyboard for those
' controls. AsignarDataBinds takes the parameter code from the current dtCodigo row and fetches
' the matching detail table through ConfigPrestamo.DsRecorrerDescripcion into dtDescripcion. It
' then copies the record's numeric settings, date, and account, concept and comprobante codes into
' text boxes, their Tags and the labels beside them. The KeyPress handlers filter typed characters
' and move focus on Enter along a fixed chain. On an asterisk they open a Buscar_Tabla lookup,
' whose choice is read back from the shared Campo_clave_tablas, Campo_numero_tablas and
' Campo_descripcion_tablas values.
Imports Funcion.Fecha
Imports BaseDeDatos.ClsBD
Imports Funcion.Varios
Namespace Prestamos
Partial Public Class ConfiguracionPrestamo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the controls by adding a Binding per property, which pushes the current row's value
    ''' into the control at once. Every read of the controls' Tag and Text below depends on those
    ''' bindings existing, so the order of steps matters.
    ''' </summary>
    Private Sub AsignarDataBinds()

        ' Must run before any Add. In Windows Forms, adding a second Binding for a property that
        ' is already bound, such as Tag on a repeated call, raises an ArgumentException.
        LimpiarDatabinds()
        ' The form's own Tag takes CODPARAMETRO from the current dtCodigo row. The next lines read
        ' it back through Val, so text such as "12" gives 12, while empty or non-numeric text
        ' gives 0.
        Me.DataBindings.Add(New Windows.Forms.Binding("Tag", dtCodigo, "CODPARAMETRO"))


        dtDescripcion.Rows.Clear()
        ' dtDescripcion is replaced by the table the query returns, and every binding below
        ' attaches to that new table. Its first row supplies the values shown.
        dtDescripcion = ConfigPrestamo.DsRecorrerDescripcion(Val(Me.Tag))
        TxtMoneda1.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "INTERESMORATORIO"))
        TxtMoneda2.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "PORCGASTOADMINISTRATIVOS"))
        TextBox1.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "DIASDEGRACIA"))
        ' Each lookup field is bound twice: Tag takes the COD column, holding the record key, and
        ' Text takes the NUM column, holding the number shown. The label beside the field takes
        ' the matching DES column.
        TxtConta1.DataBindings.Add(New Windows.Forms.Binding("Tag", dtDescripcion, "CODCTAINTERESAVENCER"))
        TxtConta1.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "NUMCTAINTERESAVENCER"))
        Label6.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "DESCTAINTERESAVENCER"))
        TxtConta2.DataBindings.Add(New Windows.Forms.Binding("Tag", dtDescripcion, "CODCTAINTERESCOBRADO"))
        TxtConta2.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "NUMCTAINTERESCOBRADO"))
        Label8.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "DESCTAINTERESCOBRADO"))
        TxtConta3.DataBindings.Add(New Windows.Forms.Binding("Tag", dtDescripcion, "CODCTAINTERESNOCOBRADO"))
        TxtConta3.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "NUMCTAINTERESNOCOBRADO"))
        Label10.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "DESCTAINTERESNOCOBRADO"))
        TxtConta4.DataBindings.Add(New Windows.Forms.Binding("Tag", dtDescripcion, "CODCTACREDITOAUTILIZAR"))
        TxtConta4.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "NUMCTACREDITOAUTILIZAR"))
        Label12.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "DESCTACREDITOAUTILIZAR"))
        TxtConta5.DataBindings.Add(New Windows.Forms.Binding("Tag", dtDescripcion, "CODCTAINTERESADEVENGAR"))
        TxtConta5.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "NUMCTAINTERESADEVENGAR"))
        Label14.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "DESCTAINTERESADEVENGAR"))
        TxtConta6.DataBindings.Add(New Windows.Forms.Binding("Tag", dtDescripcion, "CODCTARETENCION"))
        TxtConta6.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "NUMCTARETENCION"))
        Label16.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "DESCTARETENCION"))
        TxtConta7.DataBindings.Add(New Windows.Forms.Binding("Tag", dtDescripcion, "CODCTAINTERESMORATORIO"))
        TxtConta7.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "NUMCTAINTERESMORATORIO"))
        Label18.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "DESCTAINTERESMORATORIO"))
        ' Same Tag/Text/label pattern, except that the Tag column here is CONCEPTOCANCELACION,
        ' without the COD prefix the other fields use.
        TextBox2.DataBindings.Add(New Windows.Forms.Binding("Tag", dtDescripcion, "CONCEPTOCANCELACION"))
        TextBox2.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "NUMCONCEPTOCANCELACION"))
        Label20.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "DESCONCEPTOCANCELACION"))
        TxtConta8.DataBindings.Add(New Windows.Forms.Binding("Tag", dtDescripcion, "CODCTACAJA"))
        TxtConta8.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "NUMCTACAJA"))
        Label22.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "DESCTACAJA"))
        TextBox3.DataBindings.Add(New Windows.Forms.Binding("Tag", dtDescripcion, "CODCOMPROBANTEFACTURA"))
        TextBox3.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "NUMCOMPROBANTEFACTURA"))
        Label25.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "DESCOMPROBANTEFACTURA"))
        TextBox5.DataBindings.Add(New Windows.Forms.Binding("Tag", dtDescripcion, "CODCONCEPTOCAPITAL"))
        TextBox5.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "NUMCONCEPTOCAPITAL"))
        Label29.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "DESCONCEPTOCAPITAL"))
        TextBox6.DataBindings.Add(New Windows.Forms.Binding("Tag", dtDescripcion, "CODCONCEPTOINTERES"))
        TextBox6.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "NUMCONCEPTOINTERES"))
        Label31.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "DESCONCEPTOINTERES"))
        TextBox7.DataBindings.Add(New Windows.Forms.Binding("Tag", dtDescripcion, "CODCONCEPTOINTERESMORATORIO"))
        TextBox7.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "NUMCONCEPTOINTERESMORATORIO"))
        Label33.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "DESCONCEPTOINTERESMORATORIO"))
        TextBox8.DataBindings.Add(New Windows.Forms.Binding("Tag", dtDescripcion, "CODCONCEPTOINTERESPUNITORIO"))
        TextBox8.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "NUMCONCEPTOINTERESPUNITORIO"))
        Label35.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "DESCONCEPTOINTERESPUNITORIO"))
        TextBox9.DataBindings.Add(New Windows.Forms.Binding("Tag", dtDescripcion, "CODCONCEPTOGASTOSADMINISTRATIVOS"))
        TextBox9.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "NUMCONCEPTOGASTOSADMINISTRATIVOS"))
        Label37.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "DESCONCEPTOGASTOSADMINISTRATIVOS"))
        TextBox4.DataBindings.Add(New Windows.Forms.Binding("Tag", dtDescripcion, "CODCONCEPTOSEGURO"))
        TextBox4.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "NUMCONCEPTOSEGURO"))
        Label27.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "DESCONCEPTOSEGURO"))
        ' The only date value is bound to Fecha1's Text, from ULTIMOPAGO.
        Fecha1.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "ULTIMOPAGO"))
        TextBox10.DataBindings.Add(New Windows.Forms.Binding("Tag", dtDescripcion, "CODCOMPROBANTERECIBO"))
        TextBox10.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "NUMCOMPROBANTERECIBO"))
        Label40.DataBindings.Add(New Windows.Forms.Binding("Text", dtDescripcion, "DESCOMPROBANTERECIBO"))




        ' Runs while the bindings still hold the row's values. A Tag of 0 sets the field's Reset;
        ' any other key passes the bound number text to SetText. Example: CODCTAINTERESAVENCER 0
        ' resets TxtConta1, while 25 with NUMCTAINTERESAVENCER "4.1.02" calls SetText("4.1.02").
        If TxtConta1.Tag = 0 Then
            TxtConta1.Reset = True
        Else
            TxtConta1.SetText(TxtConta1.Text)
        End If

        ' The same check is repeated for each of the eight TxtConta fields. The other lookup boxes
        ' bound above get no such check and keep their Text exactly as bound.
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

        If TxtConta8.Tag = 0 Then
            TxtConta8.Reset = True
        Else
            TxtConta8.SetText(TxtConta8.Text)
        End If

        ' The two amount fields have their own bound text passed through TextoSQL. Like the
        ' SetText calls, this reads from the bound Text, so it has to come before the final
        ' LimpiarDatabinds.
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)

        ' Second call, made only after every value has been read out of the bindings. Moving any
        ' of the steps above below this line would have them read controls that are no longer
        ' bound.
        LimpiarDatabinds()
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim key As Short = Asc(e.KeyChar)
        ' Only the characters in this string are kept: digits, Backspace and Enter. Any other
        ' key, for example 'a', has key set to 0 and is dropped below.
        Dim NoPermitidos As String = "0123456789" & Chr(Keys.Back) & Chr(Keys.Enter)

        If InStr(NoPermitidos, Chr(key)) = 0 Then key = 0
        ' Enter moves focus to TextBox3 but is not suppressed, because key stays 13 and only a key
        ' of 0 sets Handled.
        If key = 13 Then
            TextBox3.Focus()
        End If

        'Verifica que se eliminan
        If key = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Allowed characters come from Principal.StringCadena. Enter navigation and the asterisk
    ''' lookup work only if that string contains Chr(13) and "*", because any other character has
    ''' key zeroed before those checks.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim key As Short = Asc(e.KeyChar)

        If InStr(Principal.StringCadena, Chr(key)) = 0 Then key = 0
        If key = 13 Then
            TextBox5.Focus()
        End If

        'buscador
        If key = 42 Then

            ' Key 42 is the asterisk. Instead of being typed, it opens a lookup over
            ' PRESTAMOCAJACONCEPTO, passing the description, key and number columns and a window
            ' title, with no filter and every later argument empty.
            Buscar_Tabla("PRESTAMOCAJACONCEPTO", "DESCONCEPTO", "CODCONCEPTO", "NUMCONCEPTO", "Buscar Concepto de Caja", "", "", "", "", "", "", "", "", "", "", "", "")


            ' Buscar_Tabla reports the chosen row through the shared Campo_* values. A key of 0
            ' leaves this box's Tag and Text and Label20 as they were.
            If Campo_clave_tablas <> 0 Then

                TextBox2.Tag = Campo_clave_tablas
                TextBox2.Text = Campo_numero_tablas
                Label20.Text = Campo_descripcion_tablas

            End If
            ' Zeroed whether or not a row was chosen, so the asterisk is always swallowed and
            ' never appears in the box.
            key = 0
        End If

        'Verifica que se eliminan
        If key = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Accepts only characters from Principal.StringCadena and has no lookup. Enter moves focus to
    ''' TxtMoneda2.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim key As Short = Asc(e.KeyChar)

        If InStr(Principal.StringCadena, Chr(key)) = 0 Then key = 0
        If key = 13 Then
            TxtMoneda2.Focus()
        End If

        'Verifica que se eliminan
        If key = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Same filter as TxtMoneda1. Enter moves focus on to the date field Fecha1, which ends the
    ''' amount chain.
    ''' </summary>
    Private Sub TxtMoneda2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Dim key As Short = Asc(e.KeyChar)

        If InStr(Principal.StringCadena, Chr(key)) = 0 Then key = 0
        If key = 13 Then
            Fecha1.Focus()
        End If

        'Verifica que se eliminan
        If key = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Enter jumps to TxtConta5 rather than TxtConta2. The account chain runs 1, 5, 2, 3, 4, 6, 7,
    ''' 8 and then on to TextBox10.
    ''' </summary>
    Private Sub TxtConta1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta1.KeyPress
        Dim key As Short = Asc(e.KeyChar)

        If InStr(Principal.StringCadena, Chr(key)) = 0 Then key = 0
        If key = 13 Then
            TxtConta5.Focus()
        End If

        'buscador
        If key = 42 Then

            ' Account lookup over PLANCUENTAS, with the number column passed as an SQL CONVERT to
            ' VARCHAR(25). The sixth argument is a condition fragment holding ASENTABLE = 1 and
            ' ending at "CODEMPRESA =" with no value of its own here.
            Buscar_Tabla("PLANCUENTAS", "DESPLANCUENTA", "CODPLANCUENTA", "CONVERT(VARCHAR(25),NUMPLANCUENTA)", "Buscar Cuenta", "ASENTABLE = 1 AND CODEMPRESA =", "", "", "", "", "", "", "", "", "", "", "")

            If Campo_clave_tablas <> 0 Then
                TxtConta1.Tag = Campo_clave_tablas
                ' Account fields take the chosen number through SetText, the same call
                ' AsignarDataBinds makes for a loaded account. The concept and comprobante boxes
                ' assign Text directly instead.
                TxtConta1.SetText(Campo_numero_tablas)
                Label6.Text = Campo_descripcion_tablas

            End If
            key = 0
        End If

        'Verifica que se eliminan
        If key = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Same filter and account lookup as TxtConta1, writing to TxtConta2 and Label8. Enter moves
    ''' focus to TxtConta3.
    ''' </summary>
    Private Sub TxtConta2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta2.KeyPress
        Dim key As Short = Asc(e.KeyChar)

        If InStr(Principal.StringCadena, Chr(key)) = 0 Then key = 0
        If key = 13 Then
            TxtConta3.Focus()
        End If

        'buscador
        If key = 42 Then

            Buscar_Tabla("PLANCUENTAS", "DESPLANCUENTA", "CODPLANCUENTA", "CONVERT(VARCHAR(25),NUMPLANCUENTA)", "Buscar Cuenta", "ASENTABLE = 1 AND CODEMPRESA =", "", "", "", "", "", "", "", "", "", "", "")

            If Campo_clave_tablas <> 0 Then

                TxtConta2.Tag = Campo_clave_tablas
                TxtConta2.SetText(Campo_numero_tablas)
                Label8.Text = Campo_descripcion_tablas

            End If
            key = 0
        End If

        'Verifica que se eliminan
        If key = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Same account lookup, writing to TxtConta3 and Label10. Enter moves focus to TxtConta4.
    ''' </summary>
    Private Sub TxtConta3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta3.KeyPress
        Dim key As Short = Asc(e.KeyChar)

        If InStr(Principal.StringCadena, Chr(key)) = 0 Then key = 0
        If key = 13 Then
            TxtConta4.Focus()
        End If

        'buscador
        If key = 42 Then

            Buscar_Tabla("PLANCUENTAS", "DESPLANCUENTA", "CODPLANCUENTA", "CONVERT(VARCHAR(25),NUMPLANCUENTA)", "Buscar Cuenta", "ASENTABLE = 1 AND CODEMPRESA =", "", "", "", "", "", "", "", "", "", "", "")

            If Campo_clave_tablas <> 0 Then

                TxtConta3.Tag = Campo_clave_tablas
                TxtConta3.SetText(Campo_numero_tablas)
                Label10.Text = Campo_descripcion_tablas

            End If
            key = 0
        End If

        'Verifica que se eliminan
        If key = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Same account lookup, writing to TxtConta4 and Label12. Enter skips TxtConta5, which comes
    ''' right after TxtConta1 in the chain, and goes to TxtConta6.
    ''' </summary>
    Private Sub TxtConta4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta4.KeyPress
        Dim key As Short = Asc(e.KeyChar)

        If InStr(Principal.StringCadena, Chr(key)) = 0 Then key = 0
        If key = 13 Then
            TxtConta6.Focus()
        End If

        'buscador
        If key = 42 Then

            Buscar_Tabla("PLANCUENTAS", "DESPLANCUENTA", "CODPLANCUENTA", "CONVERT(VARCHAR(25),NUMPLANCUENTA)", "Buscar Cuenta", "ASENTABLE = 1 AND CODEMPRESA =", "", "", "", "", "", "", "", "", "", "", "")

            If Campo_clave_tablas <> 0 Then

                TxtConta4.Tag = Campo_clave_tablas
                TxtConta4.SetText(Campo_numero_tablas)
                Label12.Text = Campo_descripcion_tablas

            End If
            key = 0
        End If

        'Verifica que se eliminan
        If key = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Same account lookup, writing to TxtConta5 and Label14. Enter moves focus back to TxtConta2,
    ''' the next field in the chain after this one.
    ''' </summary>
    Private Sub TxtConta5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta5.KeyPress
        Dim key As Short = Asc(e.KeyChar)

        If InStr(Principal.StringCadena, Chr(key)) = 0 Then key = 0
        If key = 13 Then
            TxtConta2.Focus()
        End If

        'buscador
        If key = 42 Then

            Buscar_Tabla("PLANCUENTAS", "DESPLANCUENTA", "CODPLANCUENTA", "CONVERT(VARCHAR(25),NUMPLANCUENTA)", "Buscar Cuenta", "ASENTABLE = 1 AND CODEMPRESA =", "", "", "", "", "", "", "", "", "", "", "")

            If Campo_clave_tablas <> 0 Then

                TxtConta5.Tag = Campo_clave_tablas
                TxtConta5.SetText(Campo_numero_tablas)
                Label14.Text = Campo_descripcion_tablas

            End If
            key = 0
        End If

        'Verifica que se eliminan
        If key = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Same account lookup, writing to TxtConta6 and Label16. Enter moves focus to TxtConta7.
    ''' </summary>
    Private Sub TxtConta6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta6.KeyPress
        Dim key As Short = Asc(e.KeyChar)

        If InStr(Principal.StringCadena, Chr(key)) = 0 Then key = 0
        If key = 13 Then
            TxtConta7.Focus()
        End If

        'buscador
        If key = 42 Then

            Buscar_Tabla("PLANCUENTAS", "DESPLANCUENTA", "CODPLANCUENTA", "CONVERT(VARCHAR(25),NUMPLANCUENTA)", "Buscar Cuenta", "ASENTABLE = 1 AND CODEMPRESA =", "", "", "", "", "", "", "", "", "", "", "")

            If Campo_clave_tablas <> 0 Then

                TxtConta6.Tag = Campo_clave_tablas
                TxtConta6.SetText(Campo_numero_tablas)
                Label16.Text = Campo_descripcion_tablas

            End If
            key = 0
        End If

        'Verifica que se eliminan
        If key = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Same account lookup, writing to TxtConta7 and Label18. Enter moves focus to TxtConta8.
    ''' </summary>
    Private Sub TxtConta7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta7.KeyPress
        Dim key As Short = Asc(e.KeyChar)

        If InStr(Principal.StringCadena, Chr(key)) = 0 Then key = 0
        If key = 13 Then
            TxtConta8.Focus()
        End If

        'buscador
        If key = 42 Then

            Buscar_Tabla("PLANCUENTAS", "DESPLANCUENTA", "CODPLANCUENTA", "CONVERT(VARCHAR(25),NUMPLANCUENTA)", "Buscar Cuenta", "ASENTABLE = 1 AND CODEMPRESA =", "", "", "", "", "", "", "", "", "", "", "")

            If Campo_clave_tablas <> 0 Then

                TxtConta7.Tag = Campo_clave_tablas
                TxtConta7.SetText(Campo_numero_tablas)
                Label18.Text = Campo_descripcion_tablas

            End If
            key = 0
        End If

        'Verifica que se eliminan
        If key = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Last of the account fields, writing to TxtConta8 and Label22. Enter leaves the account chain
    ''' and moves focus to TextBox10.
    ''' </summary>
    Private Sub TxtConta8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta8.KeyPress
        Dim key As Short = Asc(e.KeyChar)

        If InStr(Principal.StringCadena, Chr(key)) = 0 Then key = 0
        If key = 13 Then
            TextBox10.Focus()
        End If

        'buscador
        If key = 42 Then

            Buscar_Tabla("PLANCUENTAS", "DESPLANCUENTA", "CODPLANCUENTA", "CONVERT(VARCHAR(25),NUMPLANCUENTA)", "Buscar Cuenta", "ASENTABLE = 1 AND CODEMPRESA =", "", "", "", "", "", "", "", "", "", "", "")

            If Campo_clave_tablas <> 0 Then

                TxtConta8.Tag = Campo_clave_tablas
                TxtConta8.SetText(Campo_numero_tablas)
                Label22.Text = Campo_descripcion_tablas

            End If
            key = 0
        End If

        'Verifica que se eliminan
        If key = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Enter moves focus to TextBox2. The asterisk searches TIPOCOMPROBANTE, using NUMTIPOCOMPRO as
    ''' the number column, and fills TextBox3 and Label25.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim key As Short = Asc(e.KeyChar)

        If InStr(Principal.StringCadena, Chr(key)) = 0 Then key = 0
        If key = 13 Then
            TextBox2.Focus()
        End If

        'buscador
        If key = 42 Then

            Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")

            If Campo_clave_tablas <> 0 Then

                TextBox3.Tag = Campo_clave_tablas
                TextBox3.Text = Campo_numero_tablas
                Label25.Text = Campo_descripcion_tablas

            End If
            key = 0
        End If

        'Verifica que se eliminan
        If key = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Runs the same PRESTAMOCAJACONCEPTO lookup as TextBox2, but writes the result to TextBox5 and
    ''' Label29. Enter moves focus to TextBox6.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim key As Short = Asc(e.KeyChar)

        If InStr(Principal.StringCadena, Chr(key)) = 0 Then key = 0
        If key = 13 Then
            TextBox6.Focus()
        End If

        'buscador
        If key = 42 Then

            Buscar_Tabla("PRESTAMOCAJACONCEPTO", "DESCONCEPTO", "CODCONCEPTO", "NUMCONCEPTO", "Buscar Concepto de Caja", "", "", "", "", "", "", "", "", "", "", "", "")

            If Campo_clave_tablas <> 0 Then

                TextBox5.Tag = Campo_clave_tablas
                TextBox5.Text = Campo_numero_tablas
                Label29.Text = Campo_descripcion_tablas

            End If
            key = 0
        End If

        'Verifica que se eliminan
        If key = 0 Then e.Handled = True
    End Sub

End Class
End Namespace
