' Backs the loan form's save, cancel, delete, record navigation and search actions, plus keystroke
' filtering on its text boxes. Grabar validates the visible fields, inserts the loan with its
' generated instalments (dtDetalle), advances the pagaré counter, prints it and starts a new
' entry. Navigation and search both reload dtDescripcion for one loan key, briefly bind every
' control to it and then unbind, so the controls end up holding plain copies of the values. The
' CargarDatos flag and the cmdGrabar caption ("&Grabar" versus "&Grabar Mod.") are shared state
' that decides whether a save inserts and what Cancelar clears.
Imports System.Data.SqlClient
Imports System.Windows.forms
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports BD.Nucleo.BaseDeDatos
Imports Reportes

Namespace Prestamos
Partial Public Class Prestamo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each check stops at the first empty or invalid field and focuses it, so no insert runs with
    ''' partial data and the other fields keep their state.
    ''' </summary>
    Private Sub Grabar()
        If TextBox1.Text.Trim = "" Then 'solicitud
            Mensaje("Ingrese una Solicitud")
            TextBox1.Focus()
            Exit Sub
        End If

        If TextBox6.Text.Trim = "" Then 'Nro. préstamo
            Mensaje("Ingrese un Número de Prestamo")
            TextBox6.Focus()
            Exit Sub
        End If

        If Fecha2.FechaCadena = "" Then 'fecha de entrega
            Mensaje("Ingrese Fecha de Entrega")
            Fecha2.Focus()
            Exit Sub
        End If

        If Fecha3.FechaCadena = "" Then 'primer vencimiento
            Mensaje("Ingrese Primer Vencimiento")
            Fecha3.Focus()
            Exit Sub
        End If

        If TxtMoneda2.Text.Trim = "" Then 'importe de cuota
            Mensaje("Ingrese monto de Cuota")
            TxtMoneda2.Focus()
            Exit Sub
        End If

        ' The saldo is refused both when it reads exactly "0" and, in the next check, when it is
        ' blank; a value such as "0.00" fails the "0" test because this compares text, not
        ' numbers.
        If TxtMoneda4.Text.Trim = "0" Then 'saldo
            Mensaje("El saldo debe ser mayor a cero")
            TxtMoneda2.Focus()
            Exit Sub
        End If

        If TxtMoneda4.Text.Trim = "" Then 'saldo
            Mensaje("El saldo debe ser mayor a cero")
            TxtMoneda2.Focus()
            Exit Sub
        End If

        ' The instalment table has to be filled before saving, because dtDetalle is passed to
        ' SentPrestamo.Insertar along with the header values.
        If dtDetalle.Rows.Count = 0 Then 'Controla la Generacion de las Cuotas
            Mensaje("Las cuotas no fueron generadas")
            TxtMoneda2.Focus()
            Exit Sub
        End If

        ' Only the "&Grabar" caption inserts; under "&Grabar Mod." this block is skipped and the
        ' method goes straight to unlocking the fields, resetting the caption and printing.
        If cmdGrabar.Text = "&Grabar" Then
            Dim Numero As String
            'Grabamos el prestamo
            Numero = SentPrestamo.UltimoNumeroPagare(6, IpMaquina, EmpCodigo, SucCodigo)
            If Val(Numero) <> 0 Then
                lblNroPagare.Text = Val(Numero) + 1
            End If

            ' Insertar's result is stored in TextBox6.Tag as the new loan key; the code reads a
            ' nonzero value as success, and that key is what Eliminar later checks.
            TextBox6.Tag = SentPrestamo.Insertar(RTrim(TextBox6.Text), Fecha2.FechaCadena, _
                                                Val(TextBox3.Tag), TextBox2.Tag, Val(TextBox1.Tag), _
                                                Val(TextBox7.Tag), TxtMoneda5.TxtMonedaBase, _
                                                TxtMoneda6.TxtMonedaBase, TextBox4.Text, _
                                                TxtMoneda1.TxtMonedaBase, TxtMoneda4.TxtMonedaBase, _
                                                TxtMoneda3.TxtMonedaBase, TxtMoneda14.TxtMonedaBase, _
                                                TextBox5.Text.Trim(), TxtMoneda2.TxtMonedaBase, _
                                                Fecha3.FechaCadena, TxtMoneda18.Text, SucCodigo, _
                                                dtDetalle, UsuCodigo, EmpCodigo, Val(lblNroPagare.Text))

            ' The pagaré counter advances only after a successful insert, so a failed save leaves
            ' the number free; on failure the method exits before unlocking fields or printing.
            If Val(TextBox6.Tag) <> 0 Then
                SentPrestamo.AvanzarUltimoNumeroPagare(6, IpMaquina, EmpCodigo, SucCodigo)
                Mensaje("Registro guardado correctamente")
            Else
                Mensaje("El registro no se ha guardado")
                Exit Sub
            End If
        End If

        ' Fields are set back to editable in both modes.
        TextBox6.ReadOnly = False
        TextBox2.ReadOnly = False
        TextBox3.ReadOnly = False
        TextBox4.ReadOnly = False
        TextBox5.ReadOnly = False
        TextBox7.ReadOnly = False
        TxtMoneda5.ReadOnly = False
        TxtMoneda6.ReadOnly = False
        TxtMoneda1.ReadOnly = False
        TxtMoneda3.ReadOnly = False
        TxtMoneda4.ReadOnly = False

        HabilitarBotones()
        cmdNuevo.Focus()
        CargarDatos = True

        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        End If

        ' This point is reached after an insert and in modification mode, so a pagaré is printed
        ' in both cases; printing runs before Nuevo.
        ImprimirPagare()
        Nuevo()
    End Sub

    ''' <summary>
    ''' Unlocks the same fields as Grabar without saving anything; in modification mode the loaded
    ''' record stays on screen and only the caption is reset, otherwise the form is cleared and
    ''' VerificarDatos runs.
    ''' </summary>
    Private Sub Cancelar()
        TextBox6.ReadOnly = False
        TextBox2.ReadOnly = False
        TextBox3.ReadOnly = False
        TextBox4.ReadOnly = False
        TextBox5.ReadOnly = False
        TextBox7.ReadOnly = False
        TxtMoneda1.ReadOnly = False
        TxtMoneda5.ReadOnly = False
        TxtMoneda6.ReadOnly = False
        TxtMoneda3.ReadOnly = False
        TxtMoneda4.ReadOnly = False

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
        ' A loan that has never been saved or loaded (Tag value 0) cannot be deleted, and focus
        ' still moves to cmdNuevo.
        If Val(TextBox6.Tag) <> 0 Then

            ' When this CODPRESTAMO is found in MOVIASIENTOMOVI, the loan is treated as already
            ' posted to accounting and cannot be deleted.
            If funcion.Validar_Tabla("CODPRESTAMO", "MOVIASIENTOMOVI", "CODPRESTAMO", Val(Val(TextBox6.Tag)) & "' --", EmpCodigo) <> False Then
                Mensaje("No puede ser eliminado este Préstamo porque ya fue Integrado en Contabilidad")
                Exit Sub
            End If

            ' The delete goes ahead only on an explicit Yes; any other dialog result leaves the
            ' record untouched and shows no message.
            Dim Aux As frmMensaje
            Aux = New frmMensaje
            Aux.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
            Aux.ShowDialog()

            If Aux.DialogResult = Windows.Forms.DialogResult.Yes Then
                ' The full header values go to SentPrestamo.Eliminar together with the key, and
                ' its Boolean result selects the message.
                If SentPrestamo.Eliminar(Val(TextBox6.Tag), RTrim(TextBox6.Text), TextBox2.Tag, Fecha2.FechaCadena, _
                                        Val(TextBox3.Tag), Val(TextBox1.Tag), Val(TextBox7.Tag), TxtMoneda5.TxtMonedaBase, _
                                        TxtMoneda6.TxtMonedaBase, RTrim(TextBox4.Text), TxtMoneda1.TxtMonedaBase, TxtMoneda4.TxtMonedaBase, _
                                        TxtMoneda3.TxtMonedaBase, TxtMoneda14.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, Fecha3.FechaCadena, _
                                        SucCodigo, UsuCodigo, EmpCodigo) Then

                    ' After a successful delete the form is cleared and CargarDatos is set before
                    ' VerificarDatos runs.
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
    ''' Each navigation method calls VerificarDatos, moves the dtCodigo binding position and reloads
    ''' the record through AsignarDataBinds; the CurrencyManager keeps Position within 0 to Count-1,
    ''' so Anterior on the first row or Siguiente on the last reloads the same loan.
    ''' </summary>
    Private Sub Primero()
        VerificarDatos()
        BindingContext.Item(dtCodigo).Position = 0
        AsignarDataBinds()
    End Sub

    Private Sub Anterior()
        VerificarDatos()
        BindingContext.Item(dtCodigo).Position -= 1
        AsignarDataBinds()
    End Sub

    Private Sub Siguiente()
        VerificarDatos()
        BindingContext.Item(dtCodigo).Position += 1
        AsignarDataBinds()
    End Sub

    Private Sub Ultimo()
        VerificarDatos()
        BindingContext.Item(dtCodigo).Position = BindingContext.Item(dtCodigo).Count - 1
        AsignarDataBinds()
    End Sub

    ''' <summary>
    ''' The search joins loan, request, association and member tables, shows the member's name,
    ''' C.I., loan number and delivery date, and returns P.CODPRESTAMO.
    ''' </summary>
    Private Sub Buscar()
        Buscar_Tabla("ASOCIACIONPRESTAMOCAB P, ASOCIACIONSOLICITUDPRESTAMO S, ASOCIACION A, ASOCIACIONSOCIOS SO ",
        "RTRIM(SO.APELLIDO) + ' ' + RTRIM(SO.NOMBRE)", "P.CODPRESTAMO ", "CONVERT(VARCHAR(20), P.ORDENCOMPRANRO)",
        "Buscar Préstamo", "P.CODSOLICITUD = S.CODSOLICITUD AND S.CODASOCIACION = A.CODASOCIACION AND S.CODSOCIO = SO.CODSOCIO " _
        & "AND P.ELIMINADO = 0 AND P.CODEMPRESA = ", "", "", "RTRIM(SO.NUMSOCIO)", "C.I. Socio", "CONVERT(VARCHAR(20),P.NUMPRESTAMO)", "Nro de Préstamo", _
        " CONVERT(VARCHAR(10),P.FECHAENTREGA,103)", "Fecha Entrega", "", "", "")
        ' A zero in Campo_clave_tablas is taken to mean nothing was picked, so the current record
        ' stays as it is.
        If Campo_clave_tablas <> 0 Then
            TextBox6.Tag = Campo_clave_tablas
            AsignarDataBindsBuscar(Campo_clave_tablas)
        End If
    End Sub

    ''' <summary>
    ''' Every binding is removed before new ones are added, because binding the same control
    ''' property twice raises an error, and again after loading so the controls stop being bound to
    ''' dtDescripcion.
    ''' </summary>
    Private Sub LimpiarDatabinds()
        DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        Label4.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        Label7.DataBindings.Clear()
        TxtMoneda1.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        Fecha2.DataBindings.Clear()
        Fecha3.DataBindings.Clear()
        TextBox7.DataBindings.Clear()
        Label11.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda4.DataBindings.Clear()
        TxtMoneda5.DataBindings.Clear()
        TxtMoneda6.DataBindings.Clear()
        TxtMoneda18.DataBindings.Clear()
    End Sub

    ''' <summary>
    ''' Loads the loan at the current dtCodigo position: binding TextBox6.Tag to dtCodigo copies
    ''' that row's CODPRESTAMO, and that key is used to fetch the descriptive row.
    ''' </summary>
    Private Sub AsignarDataBinds()

        LimpiarDatabinds()
        TextBox6.DataBindings.Add(New Binding("Tag", dtCodigo, "CODPRESTAMO"))
        dtDescripcion.Rows.Clear()
        ' dtDescripcion is replaced with a fresh table for this single loan, and every binding
        ' below reads from it.
        dtDescripcion = SentPrestamo.DsRecorrerDescripcion(Val(TextBox6.Tag))
        TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPRESTAMO"))
        TextBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSOLICITUD"))
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSOLICITUD"))
        TextBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODASOCIACION"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMASOCIACION"))
        Label4.DataBindings.Add(New Binding("Text", dtDescripcion, "DESASOCIACION"))
        TextBox3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSOCIO"))
        TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSOCIO"))
        Label7.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSOCIO"))
        TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "PLAZO"))
        TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "ORDENCOMPRANRO"))
        Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAENTREGA"))
        Fecha3.DataBindings.Add(New Binding("Text", dtDescripcion, "PRIMERVENCIMIENTO"))
        TextBox7.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
        TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))
        Label11.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMONEDA"))
        ' DecimalMoneda runs after the currency fields are bound and before the amount fields
        ' receive their values.
        DecimalMoneda()
        TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "CAPITAL"))
        TxtMoneda2.DataBindings.Add(New Binding("Text", dtDescripcion, "IMPORTECUOTA"))
        TxtMoneda3.DataBindings.Add(New Binding("Text", dtDescripcion, "PORINTERES"))
        TxtMoneda4.DataBindings.Add(New Binding("Text", dtDescripcion, "SALDO"))
        TxtMoneda5.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION1"))
        TxtMoneda6.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION2"))
        TxtMoneda18.DataBindings.Add(New Binding("Text", dtDescripcion, "CONSTANTE"))

        ' Each amount box has TextoSQL called with its own bound text.
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TxtMoneda4.TextoSQL(TxtMoneda4.Text)
        TxtMoneda5.TextoSQL(TxtMoneda5.Text)
        TxtMoneda6.TextoSQL(TxtMoneda6.Text)
        TxtMoneda18.TextoSQL(TxtMoneda18.Text)


        ' Unbinding right after the values arrive leaves them displayed as plain text, so later
        ' edits are not written back to dtDescripcion.
        LimpiarDatabinds()
        Panel1.Visible = False
        ' The instalments are loaded only after the header values are on screen.
        CargarDetalle()
    End Sub

    ''' <summary>
    ''' Same load as AsignarDataBinds, but for a key picked in Buscar; TextBox6.Tag has already been
    ''' set by the caller, and TxtMoneda18 is not bound here, so it keeps its previous text.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)

        LimpiarDatabinds()
        dtDescripcion.Clear()
        dtDescripcion = SentPrestamo.DsRecorrerDescripcion(parametro)
        TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPRESTAMO"))
        TextBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSOLICITUD"))
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSOLICITUD"))
        TextBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODASOCIACION"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMASOCIACION"))
        Label4.DataBindings.Add(New Binding("Text", dtDescripcion, "DESASOCIACION"))
        TextBox3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSOCIO"))
        TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSOCIO"))
        Label7.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSOCIO"))
        TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "PLAZO"))
        TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "ORDENCOMPRANRO"))
        Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAENTREGA"))
        Fecha3.DataBindings.Add(New Binding("Text", dtDescripcion, "PRIMERVENCIMIENTO"))
        TextBox7.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
        TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))
        Label11.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMONEDA"))
        DecimalMoneda()
        TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "CAPITAL"))
        TxtMoneda2.DataBindings.Add(New Binding("Text", dtDescripcion, "IMPORTECUOTA"))
        TxtMoneda3.DataBindings.Add(New Binding("Text", dtDescripcion, "PORINTERES"))
        TxtMoneda4.DataBindings.Add(New Binding("Text", dtDescripcion, "SALDO"))
        TxtMoneda5.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION1"))
        TxtMoneda6.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION2"))

        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TxtMoneda4.TextoSQL(TxtMoneda4.Text)
        TxtMoneda5.TextoSQL(TxtMoneda5.Text)
        TxtMoneda6.TextoSQL(TxtMoneda6.Text)

        LimpiarDatabinds()
        Panel1.Visible = False
        CargarDetalle()
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' Only digits, backspace, Enter and "*" are accepted; everything else is swallowed through
        ' e.Handled.
        Dim Cadena As String = "0123456789" & Chr(8) & Chr(13) & "*"
        If InStr(Cadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            ' Enter moves focus on to the loan number box.
            If KeyAscii = 13 Then
                TextBox6.Focus()
            End If
            If KeyAscii = 42 Then
                ' "*" opens a search over requests that are not deleted and are not yet used by a
                ' non-deleted loan, so each request can back at most one active loan.
                Buscar_Tabla("ASOCIACIONSOLICITUDPRESTAMO SP INNER JOIN ASOCIACIONSOCIOS S ON SP.CODSOCIO = S.CODSOCIO " & _
                "INNER JOIN ASOCIACIONCONTRATO C ON SP.CODCONTRATO = C.CODCONTRATO ", _
                "RTRIM(S.APELLIDO) + ' ' + RTRIM(S.NOMBRE)", "SP.CODSOLICITUD", "CONVERT(VARCHAR(18),SP.ORDENCOMPRANRO)", _
                "Buscar Solicitud de Préstamo", "SP.ELIMINADO = 0 AND SP.CODSOLICITUD NOT IN(SELECT CODSOLICITUD " & _
                "FROM ASOCIACIONPRESTAMOCAB WHERE CODSOLICITUD = SP.CODSOLICITUD AND ELIMINADO = 0) AND SP.CODEMPRESA = ", "", "", _
                "RTRIM(S.NUMSOCIO)", "C.I. Socio", "CONVERT(VARCHAR(10),FECHASOLICITUD,103)", "Fecha de Solicitud", "CONVERT(VARCHAR(18),SP.NUMSOLICITUD) ", "Nro de Solicitud", _
                "", "", "")
                If Campo_clave_tablas <> 0 Then
                    ' The request key goes into Tag and its NUMSOLICITUD is looked up for display,
                    ' so the text shown is the number and not the key.
                    TextBox1.Tag = Campo_clave_tablas
                    TextBox1.Text = funcion.Descripcion_Tabla("NUMSOLICITUD", "ASOCIACIONSOLICITUDPRESTAMO", "CODSOLICITUD", _
                    Val(Campo_clave_tablas), EmpCodigo)
                End If
                ' The "*" is consumed so it never shows up in the box.
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' Characters missing from StringCadena are swallowed; Enter moves focus to TextBox3.
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox3.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim keyAscii As Short = Asc(e.KeyChar)
        ' Same filter as TextBox2; Enter moves focus to TextBox5.
        If InStr(StringCadena, Chr(keyAscii)) = 0 Then
            keyAscii = 0
        Else
            If keyAscii = 13 Then
                TextBox5.Focus()
            End If
        End If
        If keyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' Same filter; Enter moves focus to TextBox6.
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox6.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' Same filter; Enter moves focus to TextBox7.
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox7.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        ' The loan number accepts only digits, backspace and Enter, and Enter moves focus to the
        ' delivery date.
        Dim StrCadena As String = "0123456789" & Chr(8) & Chr(13)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StrCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha2.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

End Class
End Namespace
