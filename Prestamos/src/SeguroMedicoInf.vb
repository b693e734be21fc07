' Lets the user pick a first and a last insurance record and opens a report over that range, with
' a gradient background and window state carried between sessions. On load, Texto, Limpiar and
' Configuraciones set captions, clear the inputs and restore saved settings. Each text box accepts
' a typed number or an asterisk lookup, and its Validated handler then stores the record's code in
' Tag. cmdMostrar sends both Tags, both labels, the title flag, condicion and tipo to
' informe.infSeguroMedico and shows the result in a new viewer. _Closing writes the window state
' and the colour names held in Color1 and Color2 back to the same file entries that
' Configuraciones reads.
Namespace Prestamos
''' <summary>
''' Report screen for a range of insurance records. It also keeps the window state and the two
''' background gradient colours in ElriVo.xml.
''' </summary>
Public Class SeguroMedicoInf

    Dim i, tipo As Integer
    ''' <summary>
    ''' condicion and tipo are passed unchanged to informe.infSeguroMedico. Nothing in this class
    ''' assigns them.
    ''' </summary>
    Dim condicion As String
    Dim orden As String
    Dim canDecimales As Long
    Dim Color1, Color2 As String
    ''' <summary>
    ''' Repaints so the new gradient shows at once. It also records both colour names, because
    ''' _Closing writes these fields and not the controls' colours.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Refresh()
        ' The colour name is what _Closing writes to the file. Configuraciones turns it back into
        ' a colour with ColorDesdeNombre.
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Fills the whole client area with a diagonal gradient from TopLeftColor to BottomRightColor.
    ''' The empty Catch means a failed paint leaves the background unpainted instead of raising an
    ''' error. One such failure is a brush built on a zero-size client area.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim br As System.Drawing.Brush
        Try
            br = New System.Drawing.Drawing2D.LinearGradientBrush(ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(br, ClientRectangle)
        Catch
        Finally
            If Not br Is Nothing Then
                br.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The gradient is stretched to ClientRectangle, so a resize needs a full repaint to redraw it
    ''' at the new size.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Refresh()
    End Sub
    ''' <summary>
    ''' Reads ElriVo.xml from the folder that holds the running assembly. Only add elements under
    ''' configuration/Usuario whose key starts with this form's Name are used. For a form named
    ''' SeguroMedicoInf, the keys are SeguroMedicoInf (window state), SeguroMedicoInfColor1 and
    ''' SeguroMedicoInfColor2. Each add element needs both key and value attributes, because
    ''' GetNamedItem returns Nothing for a missing one.
    ''' </summary>
    Private Sub Configuraciones()
        'Obtiene el Assembly
        Dim assmColor As System.Reflection.Assembly
        'Ruta de acceso al archivo
        Dim DirAct As String
        'Objeto de informacion
        Dim fileconf As System.IO.FileInfo
        'Almacena las  diferentes propiedades de la clave
        Dim nodo As System.Xml.XmlNode
        '
        assmColor = System.Reflection.Assembly.GetExecutingAssembly
        DirAct = assmColor.Location
        DirAct = System.IO.Path.GetDirectoryName(DirAct)
        'Asignacion del objeto con la ruta del archivo
        fileconf = New System.IO.FileInfo(DirAct & "\ElriVo.xml")
        'Carga el archivo de Configuracion
        Dim dom As New System.Xml.XmlDocument()
        ' With no resolver, Load does not fetch any external resources the file refers to.
        dom.XmlResolver = Nothing
        dom.Load(fileconf.FullName)
        'Recorre las Key
        For Each nodo In dom("configuration")("Usuario")

            If nodo.Name = "add" Then

                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Only "1" maximizes. Any other value, including "0", restores the normal
                    ' state.
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else : Me.WindowState = FormWindowState.Normal
                    End If

                End If

                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then

                    TopLeftColor.Color = ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Updates only add entries that already exist for this form, then saves the whole file. Keys
    ''' missing from the file are not created, so their settings are not persisted.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        'Obtiene el Assembly
        Dim assmColor As System.Reflection.Assembly
        'Ruta de acceso al archivo
        Dim DirAct As String
        'Objeto de informacion
        Dim fileconf As System.IO.FileInfo
        'Almacena las  diferentes propiedades de la clave
        Dim nodo As System.Xml.XmlNode
        '
        assmColor = System.Reflection.Assembly.GetExecutingAssembly
        DirAct = assmColor.Location
        DirAct = System.IO.Path.GetDirectoryName(DirAct)
        'Asignacion del objeto con la ruta del archivo
        fileconf = New System.IO.FileInfo(DirAct & "\ElriVo.xml")
        'Carga el archivo de Configuracion
        Dim dom As New System.Xml.XmlDocument()
        dom.XmlResolver = Nothing
        dom.Load(fileconf.FullName)
        'Recorre las Key
        For Each nodo In dom("configuration")("Usuario")

            If nodo.Name = "add" Then

                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Minimized and normal both save as "0", so the next start opens normal.
                    If Me.WindowState = FormWindowState.Maximized Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else : nodo.Attributes.GetNamedItem("value").Value = "0"

                    End If

                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color1

                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color2

                End If
            End If
        Next
        dom.Save(fileconf.FullName)
    End Sub
    ''' <summary>
    ''' Attached to the form's KeyPress in Texto. Character code 27 is Escape, which closes the
    ''' form.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub

    Private Sub Limpiar()
        TextBox1.Text = "" ' desde seguro
        TextBox2.Text = ""   'hasta seguro
        Label4.Text = ""    'texto desde seguro
        Label6.Text = ""    'texto hasta seguro

        ' The title flag defaults to checked after every clear.
        FlatCheckBox1.Checked = True ' titulo en todas las paginas
        TextBox1.Focus()
    End Sub
    'cambio de lenguaje
    Private Sub Texto()
        FlatCheckBox1.Text = "Título en Todas las Páginas"
        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "&Limpiar"

        Tool1.SetToolTip(cmdMostrar, "Muestra el Informe en Formato de Impresion")
        Tool1.SetToolTip(cmdLimpiar, "Limpia la pantalla")
        AddHandler Me.KeyPress, AddressOf Salir
    End Sub


    Private Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Call Texto()
        Limpiar()
        Call AsignarEventos(Me)


        ' Window state and colours are applied during Load, before the form is first shown.
        Configuraciones()
        Label1.Font = New Font("Algerian", 27, FontStyle.Bold)

    End Sub


    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click

        ' Both range boxes must have text. Otherwise the click does nothing and shows no message.
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then 'desde seguro y hasta seguro

        infExtractoCuenta()

        End If

    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub

    ''' <summary>
    ''' Turns the checkbox into the byte flag 1 or 0 for "title on every page". Each call builds a
    ''' new viewer and report and shows it modelessly, so viewers opened earlier stay open.
    ''' </summary>
    Private Sub infExtractoCuenta()

        Dim Valor As Byte
        If FlatCheckBox1.Checked = True Then
            Valor = 1
        Else
            Valor = 0
        End If

        Ver = New VerInformes
        'seleccion del archivo que se va a mandar a visualizar
        reporte = New Reportes.InfSeguroMedico
        ' The Tags carry the record codes and the labels carry their descriptions, as set by the
        ' lookup or by Validated.
        reporte.SetDataSource(informe.infSeguroMedico(TextBox1.Tag, TextBox2.Tag, Label4.Text, _
                                                      Label6.Text, Valor, condicion, tipo))

        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown

        ' Up wraps to cmdMostrar and Down moves to TextBox2. Together with TextBox2_KeyDown, this
        ' makes a keyboard cycle of TextBox1, TextBox2 and cmdMostrar.
        Select Case e.KeyCode

            Case Keys.Up
                cmdMostrar.Focus()
                e.Handled = True

            Case Keys.Down

                TextBox2.Focus()
                e.Handled = True

        End Select
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        ' The character filter runs first. Enter and the asterisk only reach the checks below if
        ' StringCadena contains them.
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        End If

        If KeyAscii = 13 Then   'enter
            TextBox2.Focus()

        End If

        If KeyAscii = 42 Then  'asterisco

            ' Buscar_Tabla reports the chosen row through Campo_clave_tablas, Campo_numero_tablas
            ' and Campo_descripcion_tablas. A key of 0 means nothing was chosen, and the box is
            ' left as it was.
            Call Buscar_Tabla("SEGURO", "DESSEGURO", "CODSEGURO", _
               "NUMSEGURO", "Buscar Seguro", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox1.Tag = Campo_clave_tablas

                TextBox1.Text = Campo_numero_tablas
                Label4.Text = Campo_descripcion_tablas

            End If
            ' The asterisk is always swallowed, so it is never typed into the box.
            KeyAscii = 0
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Runs when focus leaves the box, including after a lookup. It refreshes Label4 through
    ''' descripcion_rango and shows any returned message. It then replaces Tag with the code queried
    ''' for the typed number.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated

        Mensaje(funcion.descripcion_rango(TextBox1, Label4, "NUMSEGURO", "SEGURO", "DESSEGURO", EmpCodigo), Nothing)

        'chequea si existen datos en la db y obtiene el codigo del seguro
        TextBox1.Tag = funcion.ExecuteScalar("select isnull(CODSEGURO, 0) from SEGURO where NUMSEGURO = '" & TextBox1.Text.Trim.Replace("'", "''") & "'")


    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub

    ''' <summary>
    ''' Same filter and lookup as TextBox1_KeyPress, but it fills TextBox2 and Label6, and Enter
    ''' moves to cmdMostrar.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress

        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        End If

        If KeyAscii = 13 Then
            cmdMostrar.Focus()
        End If

        If KeyAscii = 42 Then

            Call Buscar_Tabla("SEGURO", "DESSEGURO", "CODSEGURO", _
               "NUMSEGURO", "Buscar Seguro", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox2.Tag = Campo_clave_tablas

                TextBox2.Text = Campo_numero_tablas
                Label6.Text = Campo_descripcion_tablas

            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        ' Up goes back to TextBox1 and Down goes to cmdMostrar.
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
                e.Handled = True
            Case Keys.Down
                cmdMostrar.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Same as TextBox1_Validated for the end of the range. It refreshes Label6 and sets
    ''' TextBox2.Tag from the typed number.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated

        Mensaje(funcion.descripcion_rango(TextBox2, Label6, "NUMSEGURO", "SEGURO", "DESSEGURO", EmpCodigo), Nothing)

        'chequea si existen datos en la db y obtiene el codigo del seguro
        TextBox2.Tag = funcion.ExecuteScalar("select isnull(CODSEGURO, 0) from SEGURO where NUMSEGURO = '" & TextBox2.Text.Trim.Replace("'", "''") & "'")

    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub
End Class
End Namespace
