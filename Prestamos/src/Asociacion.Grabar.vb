' Holds the save, cancel, delete, record-navigation and search actions of the association
' maintenance form. The caption of cmdGrabar acts as the mode flag: "&Grabar" means a new record
' is inserted, and "&Grabar Mod." means the record keyed by TextBox1.Tag is updated. Navigation
' moves the BindingContext position over dtCodigo and then calls AsignarDataBinds, so the controls
' follow the current row. Save, cancel and delete each set CargarDatos to True and restore the
' buttons through HabilitarBotones.
Namespace Prestamos
Partial Public Class Asociacion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Data-access object whose Insertar, Modificar and Eliminar return True on success; every
    ''' write path checks that result before touching the form state.
    ''' </summary>
    Dim sentAsociacion As SentAsociacion.Asociacion
    ''' <summary>
    ''' Set to True after each successful save, cancel or delete.
    ''' </summary>
    Dim CargarDatos As Boolean
    ''' <summary>
    ''' Source of the current-row position used by Primero, Anterior, Siguiente and Ultimo.
    ''' </summary>
    Dim dtCodigo As DataTable

    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents TextBox20 As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Fecha2 As Fecha.Fecha
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Fecha1 As Fecha.Fecha
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents Panel0 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Fecha3 As Fecha.Fecha
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents TxtConta2 As TextConta.TxtConta
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents TxtConta3 As TextConta.TxtConta

    ''' <summary>
    ''' Validates the required fields and writes the record in insert or update mode, then returns
    ''' the form to browse state. Each check stops at the first empty field, shows a message and
    ''' focuses that field.
    ''' </summary>
    Private Sub Grabar()
        If TextBox1.Text.Trim = "" Then Mensaje("Ingrese un código", Nothing) : TextBox1.Focus() : Exit Sub
        If TextBox2.Text.Trim = "" Then Mensaje("Ingrese una Descripción", Nothing) : TextBox2.Focus() : Exit Sub
        ' The RUC, address and bonus fields sit on separate panels, so the other panels are hidden
        ' and the one holding the field is shown before focus is given to it.
        If TextBox5.Text.Trim = "" Then Mensaje("Ingrese un RUC", Nothing) : Panel0.Visible = False : Panel2.Visible = False : Panel3.Visible = False : Panel4.Visible = False : Panel1.Visible = True : TextBox5.Focus() : Exit Sub
        If TextBox17.Text.Trim = "" Then Mensaje("Ingrese una Dirección", Nothing) : Panel0.Visible = False : Panel1.Visible = False : Panel3.Visible = False : Panel4.Visible = False : Panel2.Visible = True : TextBox17.Focus() : Exit Sub
        If TxtMoneda2.Text.Trim = "" Then Mensaje("Ingrese una Bonificación", Nothing) : Panel0.Visible = False : Panel2.Visible = False : Panel4.Visible = False : Panel1.Visible = False : Panel3.Visible = True : TxtMoneda2.Focus() : Exit Sub

        ' Blank amount fields are set through TextoSQL(0), so each TxtMonedaBase passed to
        ' Insertar or Modificar comes from a zero entry instead of an empty one.
        If TxtMoneda1.Text = "" Then TxtMoneda1.TextoSQL(0)
        If TxtMoneda2.Text = "" Then TxtMoneda2.TextoSQL(0)
        If TxtMoneda3.Text = "" Then TxtMoneda3.TextoSQL(0)
        If TxtMoneda4.Text = "" Then TxtMoneda4.TextoSQL(0)
        If TxtMoneda5.Text = "" Then TxtMoneda5.TextoSQL(0)

        ' Insert mode passes RTrim'd text values, while the update branch passes the raw text plus
        ' Val(TextBox1.Tag) as the record key.
        If cmdGrabar.Text = "&Grabar" Then
            If sentAsociacion.Insertar(RTrim(TextBox1.Text), RTrim(TextBox2.Text), Fecha1.FechaCadena, Fecha3.FechaCadena, Fecha2.FechaCadena, RTrim(TextBox5.Text), RTrim(TextBox17.Text), TextBox6.Tag, TextBox7.Tag, TextBox8.Tag, RTrim(TextBox12.Text), RTrim(TextBox9.Text), RTrim(TextBox10.Text), RTrim(TextBox11.Text), RTrim(TextBox4.Text), TextBox13.Tag, TextBox14.Tag, TextBox3.Tag, TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, TxtMoneda3.TxtMonedaBase, TxtMoneda4.TxtMonedaBase, TxtMoneda5.TxtMonedaBase, RTrim(TextBox16.Text), TxtConta2.Tag, TxtConta3.Tag, TxtConta4.Tag, TxtConta5.Tag, TxtConta6.Tag, TxtConta7.Tag, RTrim(TextBox20.Text), SucCodigo, UsuCodigo, EmpCodigo) = True Then
                Mensaje("Registro guardado correctamente", Nothing)
            Else
                Mensaje("El registro no se ha guardado", Nothing)
                ' On failure the method leaves here, so the form stays in edit mode with the
                ' user's entries intact.
                Exit Sub
            End If
        Else
            If sentAsociacion.Modificar(Val(TextBox1.Tag), TextBox1.Text, TextBox2.Text, Fecha1.FechaCadena, Fecha3.FechaCadena, Fecha2.FechaCadena, TextBox5.Text, TextBox17.Text, TextBox6.Tag, TextBox7.Tag, TextBox8.Tag, TextBox12.Text, TextBox9.Text, TextBox10.Text, TextBox11.Text, TextBox4.Text, TextBox13.Tag, TextBox14.Tag, TextBox3.Tag, TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, TxtMoneda3.TxtMonedaBase, TxtMoneda4.TxtMonedaBase, TxtMoneda5.TxtMonedaBase, TextBox16.Text, TxtConta2.Tag, TxtConta3.Tag, TxtConta4.Tag, TxtConta5.Tag, TxtConta6.Tag, TxtConta7.Tag, TextBox20.Text, SucCodigo, UsuCodigo, EmpCodigo) = True Then
                Mensaje("Registro Modificado", Nothing)
            Else
                Mensaje("Registro No se Modifico", Nothing)
                Exit Sub
            End If
        End If

        ' Unlocks the code fields again for the next entry.
        TextBox1.ReadOnly = False
        TextBox3.ReadOnly = False

        HabilitarBotones()
        cmdNuevo.Focus()
        CargarDatos = True

        ' After an update, the caption returns to insert mode and Panel6 is shown again. After an
        ' insert, the caption is already "&Grabar" and nothing changes.
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
            Panel6.Visible = True
        End If

        ' CheckBox1 chooses between starting another blank entry and jumping to the last record in
        ' dtCodigo.
        If CheckBox1.Checked = True Then
            Nuevo()
        Else
            Ultimo()
        End If
    End Sub

    ''' <summary>
    ''' Leaves edit mode without saving. An update being edited is reloaded from the bound row,
    ''' while a new entry is cleared.
    ''' </summary>
    Private Sub Cancelar()
        TextBox1.ReadOnly = False
        HabilitarBotones()
        cmdNuevo.Focus()
        CargarDatos = True

        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
            AsignarDataBinds()
        Else
            Limpiar()
            VerificarDatos()
        End If
    End Sub

    ''' <summary>
    ''' Works only when a loaded record sets TextBox1.Tag. Val of an empty or non-numeric Tag yields
    ''' 0, which skips the whole block.
    ''' </summary>
    Private Sub Eliminar()
        If Val(TextBox1.Tag) <> 0 Then
            Dim dialogo As New frmMensaje
            dialogo.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
            dialogo.ShowDialog()

            ' Deletion runs only when the confirmation dialog returns Yes. Any other result just
            ' disposes the dialog.
            If dialogo.DialogResult = Windows.Forms.DialogResult.Yes Then
                If sentAsociacion.Eliminar(Val(TextBox1.Tag), TextBox1.Text, TextBox2.Text, TextBox5.Text, UsuCodigo, EmpCodigo) = True Then
                    Limpiar()
                    CargarDatos = True
                    VerificarDatos()
                    Mensaje("Registro Eliminado", Nothing)
                Else
                    Mensaje("Registro no fue Eliminado", Nothing)
                End If
            End If
            dialogo.Dispose()
        End If

        cmdNuevo.Focus()
    End Sub

    ''' <summary>
    ''' For the four navigation methods, the CurrencyManager clamps Position to the range 0 to
    ''' Count-1.
    ''' </summary>
    Private Sub Primero()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = 0
        AsignarDataBinds()
    End Sub

    Private Sub Anterior()
        VerificarDatos()
        ' At the first row, Position 0 - 1 = -1 is clamped back to 0, so the form stays on the
        ' first record.
        Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Position - 1
        AsignarDataBinds()
    End Sub

    Private Sub Siguiente()
        VerificarDatos()
        ' With 5 rows at Position 4, setting 5 is clamped to 4, so the last record stays shown.
        Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Position + 1
        AsignarDataBinds()
    End Sub

    Private Sub Ultimo()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
        AsignarDataBinds()
    End Sub

    ''' <summary>
    ''' Opens the shared lookup over ASOCIACION, showing the description plus RUC and the two dates
    ''' formatted dd/mm/yyyy (CONVERT style 103). ISNULL turns missing dates into empty text.
    ''' </summary>
    Private Sub Buscar()
        Buscar_Tabla("ASOCIACION", "DESCRIPCION", "CODASOCIACION", "NUMASOCIACION", "Buscar Asociaciones", "ELIMINADO = 0 AND CODEMPRESA = ", "", "", _
                     "RUC", "RUC", _
                     "ISNULL(CONVERT(VARCHAR(10),FECHAINGRESO,103),'')", "Ingreso", _
                     "ISNULL(CONVERT(VARCHAR(10),FECHAANIVERSARIO,103),'')", "Aniversario", _
                     "", "", "")

        ' A nonzero Campo_clave_tablas after the lookup is taken as the chosen key. It is stored
        ' in TextBox1.Tag, which Eliminar and Modificar later read, and the form is bound to that
        ' record.
        If Campo_clave_tablas <> 0 Then
            TextBox1.Tag = Campo_clave_tablas
            AsignarDataBindsBuscar(CLng(Campo_clave_tablas))
        End If
    End Sub

    ''' <summary>
    ''' Removes every data binding from the form and its controls. WinForms throws if the same
    ''' property of a control is bound twice, so this must run before the controls are rebound.
    ''' </summary>
    Private Sub LimpiarDatabinds()
        Me.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        TextBox7.DataBindings.Clear()
        TextBox8.DataBindings.Clear()
        TextBox17.DataBindings.Clear()
        TextBox16.DataBindings.Clear()
        TextBox12.DataBindings.Clear()
        TextBox9.DataBindings.Clear()
        TextBox10.DataBindings.Clear()
        TextBox11.DataBindings.Clear()
        Fecha1.DataBindings.Clear()
        Fecha2.DataBindings.Clear()
        Fecha3.DataBindings.Clear()
        Label51.DataBindings.Clear()
        Label52.DataBindings.Clear()
        Label54.DataBindings.Clear()
        TextBox13.DataBindings.Clear()
        TextBox13.DataBindings.Clear()
        Label14.DataBindings.Clear()
        TextBox14.DataBindings.Clear()
        TextBox14.DataBindings.Clear()
        Label21.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        Label16.DataBindings.Clear()
        TextBox20.DataBindings.Clear()
        TxtConta2.DataBindings.Clear()
        TxtConta2.DataBindings.Clear()
        Label41.DataBindings.Clear()
        TxtConta3.DataBindings.Clear()
        TxtConta3.DataBindings.Clear()
        Label34.DataBindings.Clear()
        TxtConta4.DataBindings.Clear()
        TxtConta4.DataBindings.Clear()
        Label46.DataBindings.Clear()
        TxtConta5.DataBindings.Clear()
        TxtConta5.DataBindings.Clear()
        Label24.DataBindings.Clear()
        TxtConta6.DataBindings.Clear()
        TxtConta6.DataBindings.Clear()
        Label25.DataBindings.Clear()
        TxtConta7.DataBindings.Clear()
        TxtConta7.DataBindings.Clear()
        Label43.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda4.DataBindings.Clear()
        TxtMoneda5.DataBindings.Clear()
    End Sub
End Class
End Namespace
