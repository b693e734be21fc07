' Loads, navigates, searches and deletes loan request records, and wires the keyboard flow of this
' form. The navigation methods move the position of dtCodigo. AsignarDataBinds reads the key at
' that position, fetches the full row into dtDescripcion through
' sentSolicitud.DsRecorrerDescripcion, binds the controls just long enough to copy the values in,
' and then drops every binding. Search and the '*' lookups go through Buscar_Tabla, which leaves
' its choice in the shared Campo_clave_tablas, Campo_numero_tablas and Campo_descripcion_tablas
' fields, where 0 in the key means nothing was picked. KeyPress handlers move focus on Enter and
' open lookups on '*' or '+', and KeyDown handlers move between fields with the Up and Down
' arrows.
Imports System.Windows.Forms
Imports CrystalDecisions.CrystalReports.Engine   'para el uso del reporte
Imports CrystalDecisions.Shared
Imports Prestamos.TalnoTec

Namespace Prestamos
Partial Public Class SolicitudPrestamo
    Inherits System.Windows.Forms.Form

#Region " Funciones "
    ''' <summary>
    ''' Deletes the loaded request after confirmation. TextBox1.Tag holds the request key, so Val of
    ''' an empty or zero Tag means no record is loaded and nothing happens apart from the focus move
    ''' at the end.
    ''' </summary>
    Private Sub Eliminar()
        If Val(TextBox1.Tag) <> 0 Then
            Dim frm As New frmMensaje
            frm.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
            frm.ShowDialog()
            ' The dialog result is read from the form instance after ShowDialog returns, so only
            ' an explicit Yes from frmMensaje goes on to the delete.
            If frm.DialogResult = DialogResult.Yes Then
                ' Passes the record's key, number, date, association, member, contract and order
                ' values, plus the current branch, user and company from Principal, to
                ' sentSolicitud.Eliminar. A True result counts as success.
                If sentSolicitud.Eliminar(TextBox1.Tag, Val(TextBox1.Text), Fecha1.FechaCadena, Val(TextBox2.Tag), TextBox3.Tag, TextBox4.Text.Trim, TxtMoneda1.TxtMonedaBase, TextBox5.Text, Principal.SucCodigo, Principal.UsuCodigo, Principal.EmpCodigo, TextBox8.Tag, TxtMoneda6.TxtMonedaBase, TxtMoneda3.TxtMonedaBase, TextBox4.Tag) Then
                    ' After a successful delete the form is cleared, and CargarDatos is set before
                    ' VerificarDatos, so the next check reloads the navigation data without the
                    ' deleted row.
                    Limpiar()
                    CargarDatos = True
                    VerificarDatos()
                    Principal.Mensaje("Registro Eliminado", Nothing)
                Else
                    Principal.Mensaje("Registro no fue Eliminado", Nothing)
                End If
            End If
        End If
        ' Runs for every outcome, including no record and a cancelled dialog, so the user always
        ' returns to the New button.
        cmdNuevo.Focus()
    End Sub
    ''' <summary>
    ''' Each navigation method calls VerificarDatos before changing the position, then
    ''' AsignarDataBinds to copy the new current row into the controls.
    ''' </summary>
    Private Sub Primero()
        VerificarDatos()
        BindingContext.Item(dtCodigo).Position = 0
        AsignarDataBinds()
    End Sub
    Private Sub Anterior()
        VerificarDatos()
        ' The CurrencyManager keeps Position within the list, so at the first row Anterior stays
        ' there instead of failing, and Siguiente behaves the same way at the last row.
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
        ' For a list of 5 keys this sets Position to 4, the last index.
        BindingContext.Item(dtCodigo).Position = (BindingContext.Item(dtCodigo).Count - 1)
        AsignarDataBinds()
    End Sub
    ''' <summary>
    ''' Opens the generic search over requests joined with their association, member and contract.
    ''' The column list gives the member's full name, the request key, the order number, and extra
    ''' columns for member ID, request date and request number. The filter keeps non-deleted rows,
    ''' and the company code is appended to it.
    ''' </summary>
    Private Sub Buscar()
        Buscar_Tabla("ASOCIACIONSOLICITUDPRESTAMO ASD " & _
                     "INNER JOIN ASOCIACION A ON ASD.CODASOCIACION = A.CODASOCIACION " & _
                     "INNER JOIN ASOCIACIONSOCIOS ASO ON ASD.CODSOCIO = ASO.CODSOCIO " & _
                     "INNER JOIN ASOCIACIONCONTRATO AC ON ASD.CODCONTRATO = AC.CODCONTRATO ", _
                     "RTRIM(RTRIM(ASO.APELLIDO)+' '+RTRIM(ASO.NOMBRE)) ", "CODSOLICITUD", _
                     "CONVERT(VARCHAR(18),ASD.ORDENCOMPRANRO)", "Buscar Solicitud", _
                     "ASD.ELIMINADO = 0 AND ASD.CODEMPRESA = ", "", "", "RTRIM(ASO.NUMSOCIO)", "C.I. Socio", _
                     "CONVERT(VARCHAR(10), ASD.FECHASOLICITUD, 103) ", "Fecha de Solicitud", "CONVERT(VARCHAR(18),NUMSOLICITUD)", "Nro de Solicitud", "", "", "")


        ' Campo_clave_tablas is 0 when the search was closed without a choice, and then the form
        ' keeps its current record.
        If Campo_clave_tablas <> 0 Then
            ' The key is stored in TextBox1.Tag before loading because Eliminar and other code
            ' read the current request key from that Tag.
            TextBox1.Tag = Campo_clave_tablas
            AsignarDataBindsBuscar(Campo_clave_tablas)
        End If
    End Sub

    ''' <summary>
    ''' Every control that AsignarDataBinds binds is cleared here. WinForms throws if a second
    ''' binding is added for the same property, so this must run before each rebind. It also leaves
    ''' the controls holding plain values that edits cannot write back into the tables.
    ''' </summary>
    Private Sub LimpiarDatabinds()
        Me.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        Fecha1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        Label4.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        Label5.DataBindings.Clear()
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda6.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        TextBox8.DataBindings.Clear()
        Label11.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        Label16.DataBindings.Clear()
        TextBox7.DataBindings.Clear()
        Fecha3.DataBindings.Clear()
        TextBox10.DataBindings.Clear()
    End Sub

    ''' <summary>
    ''' Shows the row at the current dtCodigo position. The binding to dtCodigo's CODSOLICITUD is
    ''' added first so that TextBox1.Tag takes the current key before that key is used to fetch the
    ''' full record.
    ''' </summary>
    Private Sub AsignarDataBinds()
        LimpiarDatabinds()
        Me.TextBox1.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtCodigo, "CODSOLICITUD"))

        ' dtDescripcion is replaced by the fetched table on the next line, and the rows are
        ' cleared first so the old table is not left holding the previous record.
        dtDescripcion.Rows.Clear()
        'dtPricipal - No Se Modifica
        dtDescripcion = sentSolicitud.DsRecorrerDescripcion(Val(TextBox1.Tag))

        ' All other fields bind to dtDescripcion, the single fetched record, not to the navigation
        ' table. Several controls carry the internal code in Tag and the visible number in Text.
        Me.TextBox1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMSOLICITUD"))
        Me.Fecha1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "FECHASOLICITUD"))
        Me.TextBox2.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODASOCIACION"))
        Me.TextBox2.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMASOCIACION"))
        Me.Label4.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESASOCIACION"))
        Me.TextBox3.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODSOCIO"))
        Me.TextBox3.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMSOCIO"))
        Me.Label5.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "SOCIO"))
        Me.TextBox4.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "ORDENNRO"))
        Me.TextBox4.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODCONTRATO"))
        Me.TextBox5.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "PLAZO"))
        Me.TextBox8.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODMONEDA"))
        Me.TextBox8.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMMONEDA"))
        Me.Label11.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESMONEDA"))
        Me.TextBox6.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODUSUAUTORIZADO"))
        Me.TextBox6.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMUSUAUTORIZADO"))
        Me.Label16.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESUSUAUTORIZADO"))
        Me.TextBox7.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "EMPUSUAUTORIZADO"))
        Me.Fecha3.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "FECAUTORIZADO"))
        Me.TextBox10.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "OBSERVACION"))

        ' DecimalMoneda runs before the four money boxes are bound, so keep it ahead of those
        ' bindings when reordering.
        DecimalMoneda()

        Me.TxtMoneda1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "IMPORTE"))
        Me.TxtMoneda2.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "IMPORTEORDENCOMPRA"))
        Me.TxtMoneda6.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "COTIZACION1"))
        Me.TxtMoneda3.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "COTIZACION2"))

        ' Each money box is given back its own bound text through TextoSQL, right after binding
        ' and before the bindings are removed.
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda6.TextoSQL(TxtMoneda6.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)

        cargarFirmas()

        ' Bindings are dropped once the values are in the controls. The controls keep the values,
        ' including TextBox1.Tag, but further edits do not reach dtCodigo or dtDescripcion.
        LimpiarDatabinds()
    End Sub

    ''' <summary>
    ''' Same loading as AsignarDataBinds, but the key comes from the parameter instead of dtCodigo's
    ''' position, so TextBox1.Tag is not bound here and must already be set by the caller, as Buscar
    ''' does.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)
        LimpiarDatabinds()

        ' The whole table is cleared, not only its rows, before it is replaced by the fetched
        ' record.
        dtDescripcion.Clear()
        'dtPricipal - No Se Modifica

        dtDescripcion = sentSolicitud.DsRecorrerDescripcion(parametro)

        Me.TextBox1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMSOLICITUD"))
        Me.Fecha1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "FECHASOLICITUD"))
        Me.TextBox2.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODASOCIACION"))
        Me.TextBox2.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMASOCIACION"))
        Me.Label4.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESASOCIACION"))
        Me.TextBox3.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODSOCIO"))
        Me.TextBox3.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMSOCIO"))
        Me.Label5.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "SOCIO"))
        Me.TextBox4.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "ORDENNRO"))
        Me.TextBox4.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODCONTRATO"))
        Me.TextBox5.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "PLAZO"))
        Me.TextBox8.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODMONEDA"))
        Me.TextBox8.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMMONEDA"))
        Me.Label11.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESMONEDA"))
        Me.TextBox6.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODUSUAUTORIZADO"))
        Me.TextBox6.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMUSUAUTORIZADO"))
        Me.Label16.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESUSUAUTORIZADO"))
        Me.TextBox7.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "EMPUSUAUTORIZADO"))
        Me.Fecha3.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "FECAUTORIZADO"))
        Me.TextBox10.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "OBSERVACION"))

        DecimalMoneda()

        Me.TxtMoneda1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "IMPORTE"))
        Me.TxtMoneda2.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "IMPORTEORDENCOMPRA"))
        Me.TxtMoneda6.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "COTIZACION1"))
        Me.TxtMoneda3.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "COTIZACION2"))

        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda6.TextoSQL(TxtMoneda6.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)

        ' Signatures are loaded while the bindings still hold the fetched values, before
        ' LimpiarDatabinds removes them.
        cargarFirmas()

        LimpiarDatabinds()
    End Sub

#End Region 'Funciones

#Region " Eventos_Keys "
    ''' <summary>
    ''' In these KeyPress handlers Enter (13) moves to the next field. KeyAscii 0 marks a character
    ''' to discard, and either a NUL character or a filter that zeroed the code sets e.Handled.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then TextBox2.Focus()
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then TextBox3.Focus()
        ' '*' (42) opens the association lookup for non-deleted associations of the company. A
        ' chosen row sets the code in Tag, the trimmed number in Text and the description in
        ' Label4, and the '*' itself is swallowed.
        If KeyAscii = 42 Then
            Buscar_Tabla("ASOCIACION", "DESCRIPCION", "CODASOCIACION", "NUMASOCIACION", "Buscar Asociación", "ELIMINADO = 0 AND CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox2.Tag = Campo_clave_tablas
                TextBox2.Text = Campo_numero_tablas
                TextBox2.Text = TextBox2.Text.Trim
                Label4.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then TextBox4.Focus()
        ' The member lookup is filtered by CODASOCIACION from TextBox2.Tag. With no association
        ' chosen, Val gives 0 and the filter becomes CODASOCIACION = 0.
        If KeyAscii = 42 Then
            Buscar_Tabla("ASOCIACIONSOCIOS", "APELLIDO", "CODSOCIO", "NUMSOCIO", "Buscar Socio", "CODASOCIACION = " & Val(TextBox2.Tag) & " AND ELIMINADO = 0 AND CODEMPRESA = ", "", "", "NOMBRE", "Nombre", "CONVERT(VARCHAR(10),FECHAINGRESO,103)", "Ingreso", "CODIGO", "Socio Nº", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox3.Tag = Campo_clave_tablas
                TextBox3.Text = Campo_numero_tablas
                ' Builds the member's full name from trimmed surname and first name by looking up
                ' the chosen CODSOCIO.
                Label5.Text = funcion.Descripcion_Tabla("RTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "ASOCIACIONSOCIOS", "CODSOCIO", Campo_clave_tablas, EmpCodigo)
            End If
            e.Handled = True
        End If
        ' '+' (43) opens the quick member form preset with the current association. It refuses
        ' when no association number is entered, and sends Tag 0 when the member field is empty,
        ' otherwise the current member code.
        If KeyAscii = 43 Then
            If TextBox2.Text = "" Then
                Principal.Mensaje("Ingrese una Asociación", Nothing)
                TextBox2.Focus()
            Else
                Dim frmSocio As New SocioRapido()
                frmSocio.TextBox23.Tag = TextBox2.Tag
                frmSocio.TextBox23.Text = TextBox2.Text
                frmSocio.Label23.Text = Label4.Text
                If TextBox3.Text = "" Then
                    frmSocio.Tag = 0
                Else
                    frmSocio.Tag = TextBox3.Tag
                End If
                If frmSocio.ShowDialog() = DialogResult.OK Then
                    Me.TextBox3.Text = frmSocio.TextBox1.Text
                    ' The quick form returns only the member number, so the code and the full name
                    ' are looked up again by NUMSOCIO within the company.
                    TextBox3.Tag = Val(funcion.Descripcion_Tabla("CODSOCIO", "ASOCIACIONSOCIOS", "NUMSOCIO", TextBox3.Text, EmpCodigo))
                    Label5.Text = funcion.Descripcion_Tabla("RTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "ASOCIACIONSOCIOS", "NUMSOCIO", TextBox3.Text, EmpCodigo)
                    TextBox4.Focus()
                Else
                    ' A cancelled quick form leaves the member fields empty with code 0 and keeps
                    ' focus on the member field.
                    TextBox3.Text = ""
                    TextBox3.Tag = 0
                    Label5.Text = ""
                    TextBox3.Focus()
                End If
            End If
            e.Handled = True
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' Only characters in StringCadena are accepted. Any other character is zeroed and then
        ' swallowed below, and Enter moves on only if StringCadena contains it.
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TextBox5.Focus()
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then TextBox2.Focus()
        If KeyAscii = 42 Then
            ' '*' fills the request date with today. Fecha3 below uses ToShortDateString for the
            ' same shortcut.
            Fecha1.Text = Today
            e.Handled = True
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub Fecha3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' The authorisation date is the last field, so Enter moves to the Save button.
        If KeyAscii = 13 Then cmdGrabar.Focus()
        If KeyAscii = 42 Then
            Fecha3.Text = Today.ToShortDateString
            e.Handled = True
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then TxtMoneda2.Focus()
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' The StringCadena filter runs first, so Enter and the '*' lookup take effect only if
        ' those characters are in StringCadena.
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TextBox9.Focus()
            If KeyAscii = 42 Then
                ' Authorised-user lookup with no filter, showing as an extra column the linked
                ' user's description, or an empty text when there is none.
                Buscar_Tabla("USUARIOAUTORIZADO US", "US.DESUSUAUTORIZADO", "US.CODUSUAUTORIZADO", "US.NUMUSUAUTORIZADO", "Buscar Usuario Autorizado", "", "", "", "(ISNULL((SELECT DESUSUARIO FROM USUARIO U WHERE U.CODUSUARIO = US.USUARIO), ''))", "Usuario", "", "", "", "", "", "", "")

                If Campo_clave_tablas <> 0 Then
                    TextBox6.Tag = Campo_clave_tablas
                    TextBox6.Text = Campo_numero_tablas
                    Label16.Text = Campo_descripcion_tablas
                End If
                ' KeyAscii is zeroed whether or not a user was chosen, so the '*' never reaches
                ' the text box.
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        ' Here and in the next handlers KeyAscii is a Long, not a Short. The comparisons behave
        ' the same either way.
        Dim KeyAscii As Long = Asc(e.KeyChar)
        ' In the Enter chain the currency field leads to the first exchange rate, then to
        ' TextBox5, TxtMoneda2, TxtMoneda1 and TextBox10.
        If KeyAscii = 13 Then TxtMoneda6.Focus()
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        Dim KeyAscii As Long = Asc(e.KeyChar)
        If KeyAscii = 13 Then Fecha3.Focus()
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox10.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' Same StringCadena filter as TextBox4. Accepted Enter moves to TextBox6.
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TextBox6.Focus()
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TxtMoneda6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda6.KeyPress
        Dim KeyAscii As Long = Asc(e.KeyChar)
        If KeyAscii = 13 Then TextBox5.Focus()
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub TxtMoneda2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Dim KeyAscii As Long = Asc(e.KeyChar)
        If KeyAscii = 13 Then TxtMoneda1.Focus()
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            ' Enter on this amount first runs the signature link handler, with F as its event
            ' arguments, then moves to TextBox10.
            LinkFirmas_LinkClicked(sender, F)
            TextBox10.Focus()
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

#End Region 'Eventos_Keys

#Region " Eventos_KeyDown "
    ''' <summary>
    ''' The KeyDown handlers move focus with the arrow keys. Up on TextBox1 jumps to TextBox5, and
    ''' the arrow order does not always match the Enter order: Down on TextBox4 goes to TxtMoneda1,
    ''' while Enter goes to TextBox5.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()
            Case Keys.Down
                TextBox2.Focus()
        End Select
    End Sub
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha1.Focus()
            Case Keys.Down
                TextBox3.Focus()
        End Select
    End Sub
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
            Case Keys.Down
                TextBox4.Focus()
        End Select
    End Sub
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()
            Case Keys.Down
                TxtMoneda1.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' The focus moves but e.Handled is not set, so the control still gets the arrow key too.
    ''' </summary>
    Private Sub TxtMoneda2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()
            Case Keys.Down
                TxtMoneda1.Focus()
        End Select
    End Sub
    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda2.Focus()
            Case Keys.Down
                TextBox10.Focus()
        End Select
    End Sub
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda6.Focus()
            Case Keys.Down
                TxtMoneda2.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Up from TextBox6 returns to TextBox10 and Down goes to Fecha3, skipping TextBox9, which
    ''' Enter visits.
    ''' </summary>
    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox10.Focus()
            Case Keys.Down
                Fecha3.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Uses If/ElseIf instead of Select Case, with the same effect. The arrows place the first
    ''' exchange rate between TextBox8 and TextBox5.
    ''' </summary>
    Private Sub TxtMoneda6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda6.KeyDown
        If e.KeyCode = Keys.Up Then
            TextBox8.Focus()
        ElseIf e.KeyCode = Keys.Down Then
            TextBox5.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Up from the currency field goes to TextBox4 and Down goes to TxtMoneda6, which links the
    ''' currency block to the fields above it for arrow movement.
    ''' </summary>
    Private Sub TextBox8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox8.KeyDown
        If e.KeyCode = Keys.Up Then
            TextBox4.Focus()
        ElseIf e.KeyCode = Keys.Down Then
            TxtMoneda6.Focus()
        End If
    End Sub

#End Region 'Eventos_KeyDown

End Class
End Namespace
