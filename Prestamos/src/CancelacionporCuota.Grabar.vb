' Saves, cancels, navigates, searches and displays loan cancellation records for the partial
' CancelacionporCuota form. Grabar checks the header fields, inserts the cancellation through
' sentCobro and then, like Cancelar, unlocks the edit controls and resets the button state.
' Navigation and search both end in a load from a cobro key: AsignarDataBinds takes the current
' CODCOBRO from dtCodigo, while Buscar passes the chosen key to AsignarDataBindsBuscar. TextBox
' Tag properties carry database keys and Text shows the visible numbers. The cmdGrabar caption
' doubles as the new/modify mode flag.
Namespace Prestamos
Partial Public Class CancelacionporCuota
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each check stops at the first empty required field, shows a message and moves focus there,
    ''' so nothing is sent to sentCobro until every header value is present.
    ''' </summary>
    Private Sub Grabar()
        If TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese un Comprobante", Nothing)
            TextBox1.Focus()
            Exit Sub
        End If

        If Fecha1.FechaCadena = "" Then
            Mensaje("Ingrese Fecha de Liquidación", Nothing)
            Fecha1.Focus()
            Exit Sub
        End If

        If TextBox3.Text.Trim = "" Then
            Mensaje("Ingrese una Asociación", Nothing)
            TextBox3.Focus()
            Exit Sub
        End If

        If TextBox7.Text.Trim = "" Then
            Mensaje("Ingrese un Socio", Nothing)
            TextBox7.Focus()
            Exit Sub
        End If

        If TextBox8.Text.Trim = "" Then
            Mensaje("Ingrese un Préstamo", Nothing)
            TextBox8.Focus()
            Exit Sub
        End If

        If TextBox3.Text.Trim = "" Then
            Mensaje("Ingrese una Asociación", Nothing)
            TextBox3.Focus()
            Exit Sub
        End If

        ' Because Not binds looser than =, the right side means the Validar_Tabla result is
        ' non-zero. That call receives ASOCIACIONPRESTAMODET, SALDOCUOTA = 0 and the loan key from
        ' TextBox8.Tag. And does not short-circuit, so the lookup runs even when Fecha4 is filled.
        ' Only an empty Fecha4 together with a non-zero result blocks the save.
        If Fecha4.FechaCadena = "" And Not funcion.Validar_Tabla("NUMCUOTA", "ASOCIACIONPRESTAMODET", "SALDOCUOTA = 0 AND CODPRESTAMO", Val(TextBox8.Tag) & "' ---", EmpCodigo) = 0 Then
            Mensaje("Ingrese la Fecha de la Ultima Planilla", Nothing)
            Fecha4.Focus()
            Exit Sub
        End If

        ' tipo is passed to InsertarCancelacion as its type argument.
        tipo = 1

        ' An insert happens only in new-record mode. Under the "&Grabar Mod." caption no insert is
        ' made, but the unlock and reset steps below still run.
        If cmdGrabar.Text = "&Grabar" Then
            ' Keys come from the Tag properties through Val, and amounts come from TxtMonedaBase.
            ' The returned value is stored in TextBox2.Tag and serves as the success indicator
            ' tested next.
            TextBox2.Tag = sentCobro.InsertarCancelacion(Val(TextBox1.Tag), Val(TextBox2.Text), Val(TextBox3.Tag), Fecha1.FechaCadena, Fecha2.FechaCadena, Val(TextBox5.Tag), TxtMoneda4.TxtMonedaBase, TxtMoneda12.TxtMonedaBase, TxtMoneda11.TxtMonedaBase, TxtMoneda11.TxtMonedaBase, 0, TxtMoneda1.TxtMonedaBase, TxtMoneda5.TxtMonedaBase, TxtMoneda9.TxtMonedaBase, TxtMoneda8.TxtMonedaBase, TxtMoneda7.TxtMonedaBase, RTrim(TextBox4.Text), Val(TextBox6.Tag), dtDetalle, IpMaquina, UsuCodigo, EmpCodigo, tipo, Val(TextBox7.Tag), Fecha4.FechaCadena)

            ' A zero return means the insert failed. The method exits with the controls left as
            ' they are, so the user can retry.
            If Val(TextBox2.Tag) <> 0 Then
                Mensaje("Registro guardado correctamente", Nothing)
            Else
                Mensaje("El registro no se ha guardado", Nothing)
                Exit Sub
            End If

        End If

        ' Clears the read-only state on these fields so the form is editable again after the save.
        TextBox2.ReadOnly = False
        TextBox6.ReadOnly = False
        TextBox5.ReadOnly = False
        TxtMoneda4.ReadOnly = False
        TxtMoneda1.ReadOnly = False
        TxtMoneda2.ReadOnly = False
        TxtMoneda3.ReadOnly = False
        TxtMoneda5.ReadOnly = False
        TxtMoneda6.ReadOnly = False
        TxtMoneda7.ReadOnly = False
        TxtMoneda9.ReadOnly = False
        TxtMoneda10.ReadOnly = False
        TxtMoneda11.ReadOnly = False
        TxtMoneda17.ReadOnly = False

        HabilitarBotones()
        cmdNuevo.Focus()
        ' CargarDatos is set back to True before Nuevo or Ultimo runs.
        CargarDatos = True

        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        End If

        ' CheckBox1 decides what follows a save: either a blank new record, or the last record in
        ' dtCodigo.
        If CheckBox1.Checked Then
            Nuevo()
        Else
            Ultimo()
        End If

    End Sub

    ''' <summary>
    ''' Cancelar unlocks the same fields as Grabar. In modify mode it only restores the caption,
    ''' keeping the loaded record. Otherwise it empties dtDetalle, the form fields and the branch
    ''' (sucursal) fields, then calls VerificarDatos.
    ''' </summary>
    Private Sub Cancelar()

        TextBox2.ReadOnly = False
        TextBox6.ReadOnly = False
        TextBox5.ReadOnly = False
        TxtMoneda4.ReadOnly = False
        TxtMoneda1.ReadOnly = False
        TxtMoneda2.ReadOnly = False
        TxtMoneda3.ReadOnly = False
        TxtMoneda5.ReadOnly = False
        TxtMoneda6.ReadOnly = False
        TxtMoneda7.ReadOnly = False
        TxtMoneda9.ReadOnly = False
        TxtMoneda10.ReadOnly = False
        TxtMoneda11.ReadOnly = False
        TxtMoneda17.ReadOnly = False

        HabilitarBotones()
        cmdNuevo.Focus()
        CargarDatos = True

        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        Else
            dtDetalle.Rows.Clear()
            Limpiar()
            TextBox6.Tag = 0
            TextBox6.Text = ""
            Label16.Text = ""

            VerificarDatos()
        End If
    End Sub


    ''' <summary>
    ''' Each navigation method calls VerificarDatos, moves the dtCodigo CurrencyManager and rebinds.
    ''' The manager clamps Position, so Anterior at row 0 stays at 0 and Siguiente on the last row
    ''' stays put. With 5 rows, Ultimo sets Position to 4.
    ''' </summary>
    Private Sub Primero()
        VerificarDatos()
        BindingContext(dtCodigo).Position = 0
        AsignarDataBinds()
    End Sub

    Private Sub Anterior()
        VerificarDatos()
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
        BindingContext(dtCodigo).Position = BindingContext(dtCodigo).Count - 1
        AsignarDataBinds()
    End Sub

    ''' <summary>
    ''' Every displayed column is wrapped in MAX, so each cobro gives one row even though joining
    ''' its detail lines would repeat it. The filter keeps only rows with DESCUENTO &gt; 0 that are
    ''' not marked ELIMINADO.
    ''' </summary>
    Private Sub Buscar()

        MdBuscador.Buscar_Tabla("ASOCIACIONCOBROCAB C, ASOCIACIONCOBRODET D, ASOCIACIONPRESTAMOCAB P, ASOCIACIONSOCIOS S ", _
        "CONVERT(VARCHAR(10), MAX(C.FECCOMPROBANTE),103)", _
        "C.CODCOBRO", _
        "CONVERT(VARCHAR(50),MAX(C.NUMCOMPROBANTE))", "Buscar Cancelación Anticipada", _
        "C.CODCOBRO = D.CODCOBRO  AND D.CODPRESTAMO = P.CODPRESTAMO AND P.CODSOCIO = S.CODSOCIO " & _
        "AND C.DESCUENTO > 0 AND  C.ELIMINADO = 0 AND C.CODEMPRESA = ", _
        "C.CODCOBRO", _
        "", _
        "MAX(RTRIM(S.APELLIDO)) + ' ' + MAX(RTRIM(S.NOMBRE))", "Socio", "CONVERT(VARCHAR(25),MAX(P.NUMPRESTAMO))", "Nº de Préstamo", "", "", "", "", "")

        ' A zero key means nothing was picked, so the current record stays on screen.
        If CDbl(MdBuscador.Campo_clave_tablas) <> 0 Then
            TextBox2.Tag = MdBuscador.Campo_clave_tablas
            AsignarDataBindsBuscar(MdBuscador.Campo_clave_tablas)
        End If

    End Sub

    ''' <summary>
    ''' Removes bindings from the form and every bound control. AsignarDataBinds can then add them
    ''' again without WinForms raising an error for two bindings on the same property.
    ''' </summary>
    Private Sub LimpiarDatabinds()

        Me.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        Label4.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        Label16.DataBindings.Clear()
        TextBox7.DataBindings.Clear()
        Label18.DataBindings.Clear()
        TextBox8.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        Label5.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        Label13.DataBindings.Clear()

        Fecha1.DataBindings.Clear()
        Fecha2.DataBindings.Clear()
        Fecha3.DataBindings.Clear()
        Fecha4.DataBindings.Clear()

        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda4.DataBindings.Clear()
        TxtMoneda5.DataBindings.Clear()
        TxtMoneda6.DataBindings.Clear()
        TxtMoneda7.DataBindings.Clear()
        TxtMoneda8.DataBindings.Clear()
        TxtMoneda9.DataBindings.Clear()
        TxtMoneda10.DataBindings.Clear()
        TxtMoneda11.DataBindings.Clear()
        TxtMoneda12.DataBindings.Clear()

        TxtMoneda17.DataBindings.Clear()
        TxtMoneda18.DataBindings.Clear()
        TxtMoneda20.DataBindings.Clear()

    End Sub

    ''' <summary>
    ''' Loads the record under the current dtCodigo position and copies its values into the
    ''' controls.
    ''' </summary>
    Private Sub AsignarDataBinds()
        LimpiarDatabinds()

        ' Adding the binding pushes the current row's CODCOBRO into TextBox2.Tag right away, which
        ' the next call reads as the key.
        TextBox2.DataBindings.Add(New Binding("Tag", dtCodigo, "CODCOBRO"))

        dtDescripcion.Rows.Clear()
        ' dtDescripcion is replaced by the table that DsRecorrerDescripcionCancel returns for that
        ' cobro, and every binding below reads from it.
        dtDescripcion = sentCobro.DsRecorrerDescripcionCancel(Val(TextBox2.Tag))

        'Asignación de valores
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCOMPROBANTE"))
        TextBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCOMPROBANTE"))
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTIPOCOMPRO"))
        Label4.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCOMPROBANTE"))
        TextBox6.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSUCURSAL"))
        TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSUCURSAL"))
        Label16.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSUCURSAL"))
        TextBox3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODASOCIACION"))
        TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMASOCIACION"))
        Label5.DataBindings.Add(New Binding("Text", dtDescripcion, "DESASOCIACION"))
        TextBox7.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSOCIO"))
        TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSOCIO"))
        Label18.DataBindings.Add(New Binding("Text", dtDescripcion, "SOCIO"))
        TextBox8.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODPRESTAMO"))
        TextBox8.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPRESTAMO"))

        Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECCOMPROBANTE"))
        Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAPROCESO"))

        TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "OBSERVACION"))
        TextBox5.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
        TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))
        Label13.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMONEDA"))

        Fecha4.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAULTPLANILLA"))
        ' DecimalMoneda runs after the text and date bindings and before the amount bindings.
        DecimalMoneda()

        TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "SALDOCAPITAL"))
        TxtMoneda2.DataBindings.Add(New Binding("Text", dtDescripcion, "INTERESMENSUAL"))
        TxtMoneda3.DataBindings.Add(New Binding("Text", dtDescripcion, "IMPORTECUOTA"))

        TxtMoneda5.DataBindings.Add(New Binding("Text", dtDescripcion, "SALDOINTERES"))
        ' The saved cancellation has no AMORTI/CUOTA/NUMCUOTA columns: capital, the loan's instalment and
        ' the total are shown; TxtMoneda18/TxtMoneda20 get the instalment range from CargarDetalle.
        TxtMoneda6.DataBindings.Add(New Binding("Text", dtDescripcion, "SALDOTOTAL"))
        TxtMoneda7.DataBindings.Add(New Binding("Text", dtDescripcion, "INTERESDEVENGADO"))
        TxtMoneda8.DataBindings.Add(New Binding("Text", dtDescripcion, "GASTOS"))
        TxtMoneda9.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCUENTO"))
        TxtMoneda10.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALGASTOS"))
        TxtMoneda11.DataBindings.Add(New Binding("Text", dtDescripcion, "IMPORTENETO"))
        TxtMoneda4.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION1"))
        TxtMoneda12.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION2"))

        TxtMoneda17.DataBindings.Add(New Binding("Text", dtDescripcion, "PLAZO"))

        ' Each money box is handed its own just-bound text. TxtMoneda18 and TxtMoneda20 are
        ' unbound here, so they receive whatever text they already hold.
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TxtMoneda5.TextoSQL(TxtMoneda5.Text)
        TxtMoneda6.TextoSQL(TxtMoneda6.Text)
        TxtMoneda7.TextoSQL(TxtMoneda7.Text)
        TxtMoneda8.TextoSQL(TxtMoneda8.Text)
        TxtMoneda9.TextoSQL(TxtMoneda9.Text)
        TxtMoneda10.TextoSQL(TxtMoneda10.Text)
        TxtMoneda11.TextoSQL(TxtMoneda11.Text)
        TxtMoneda4.TextoSQL(TxtMoneda4.Text)
        TxtMoneda12.TextoSQL(TxtMoneda12.Text)
        TxtMoneda17.TextoSQL(TxtMoneda17.Text)
        TxtMoneda18.TextoSQL(TxtMoneda18.Text)
        TxtMoneda20.TextoSQL(TxtMoneda20.Text)

        ' Removing the bindings leaves the copied values in the controls but detaches them from
        ' dtDescripcion. Later edits therefore do not write back into that table.
        LimpiarDatabinds()

        Panel1.Visible = False

        ' CargarDetalle runs last, after the header values are already in place.
        CargarDetalle()
    End Sub

End Class
End Namespace
