' Lets the user choose a member-number range, a cargo range, a date and a title option, then
' builds a SQL filter fragment and opens a report viewer on the deduction sheet data. On Load the
' form sets captions, clears the inputs and restores window state and gradient colours; on Closing
' it writes them back, so Configuraciones and _Closing must use the same key names. Each input box
' looks up its typed code's description on Validated, calls Buscar_Tabla on the asterisk key, and
' moves focus with Enter and the arrow keys along a fixed chain ending at cmdMostrar.
' cmdMostrar_Click calls ArmarCondicion before InfPlanillaDescuentoAso because the report call
' reads the condicionCliente field that ArmarCondicion fills.
Namespace Prestamos
''' <summary>
''' Report form for the members' payroll deduction sheet. Window state and gradient colours are kept
''' in ElriVo.xml beside the executing assembly, under keys built from this form's Name.
''' </summary>
Public Class PlanillaDescuentoAso
    Dim i As Integer
    Dim tipo As Integer
    ''' <summary>
    ''' SQL fragment that starts with "AND", rebuilt by ArmarCondicion on every Mostrar click and
    ''' passed unchanged to the report data call.
    ''' </summary>
    Dim condicionCliente As String
    Dim orden As String
    Dim canDecimales As Long

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Dim Color1 As String
    Dim Color2 As String

    ''' <summary>
    ''' Colour names are kept because Configuraciones rebuilds the colours from them;
    ''' _Closing writes these two fields back.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        ' The colour's Name string is stored rather than the Color itself, so _Closing can write
        ' plain text into the XML value attribute.
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Fills the whole client area with a diagonal gradient from TopLeftColor to BottomRightColor.
    ''' The Catch swallows brush creation errors: LinearGradientBrush throws when the rectangle has
    ''' zero width or height, for example while the form is minimized. Finally disposes the brush
    ''' whether painting succeeded or not.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim pincel As Brush
        Try
            pincel = New System.Drawing.Drawing2D.LinearGradientBrush( _
                Me.ClientRectangle, _
                TopLeftColor.Color, _
                BottomRightColor.Color, _
                Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(pincel, Me.ClientRectangle)
        Catch
        Finally
            If pincel IsNot Nothing Then pincel.Dispose()
        End Try
    End Sub

    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' A gradient is scaled to the client rectangle, so the whole background must be repainted
        ' after a size change, not just the newly exposed strip.
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads the add elements under configuration/Usuario in ElriVo.xml. For a form whose Name is
    ''' "PlanillaDescuentoAso", the key "PlanillaDescuentoAso" selects maximized ("1") or normal
    ''' (any other value), and the keys "PlanillaDescuentoAsoColor1" and "...Color2" give the
    ''' gradient colours. Keys that are absent leave the designer defaults. XmlDocument.Load throws
    ''' if the file is missing.
    ''' </summary>
    Private Sub Configuraciones()
        Dim ensamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim ruta As String = ensamblado.Location
        Dim directorio As String = ruta
        directorio = System.IO.Path.GetDirectoryName(ruta)
        Dim doc As System.Xml.XmlDocument
        Dim archivo As New System.IO.FileInfo(directorio + "\ElriVo.xml")
        doc = New System.Xml.XmlDocument
        doc.Load(archivo.FullName)
        ' Each add element is tested against all three keys, so the order of entries in the file
        ' does not matter.
        For Each nodo As System.Xml.XmlNode In doc("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
                    Else
                        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    TopLeftColor.Color = ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirrors Configuraciones. It only overwrites the values of add elements that already exist
    ''' with matching keys; no new elements are created, so a form with no entries in the file saves
    ''' nothing new. The whole document is then saved back to the same path.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim ensamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim ruta As String = ensamblado.Location
        Dim directorio As String = ruta
        directorio = System.IO.Path.GetDirectoryName(ruta)
        Dim doc As System.Xml.XmlDocument
        Dim archivo As New System.IO.FileInfo(directorio + "\ElriVo.xml")
        doc = New System.Xml.XmlDocument
        doc.Load(archivo.FullName)
        For Each nodo As System.Xml.XmlNode In doc("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Any state other than Maximized, including Minimized, is saved as "0", so it
                    ' reopens as Normal.
                    If Me.WindowState = System.Windows.Forms.FormWindowState.Maximized Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        doc.Save(archivo.FullName)
    End Sub

    ''' <summary>
    ''' Closes the form on Escape (character 27). It is attached by AddHandler in Texto rather than
    ''' by Handles.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Resets the form for a new report. It blanks the four range boxes and their description
    ''' labels, ticks the title option and sets the date to today, then puts the cursor on the first
    ''' member box.
    ''' </summary>
    Private Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox5.Text = ""
        TextBox4.Text = ""
        Label6.Text = ""
        Label7.Text = ""
        Label13.Text = ""
        Label12.Text = ""

        Me.FlatCheckBox1.Checked = True
        Me.Fecha1.Text = Now.ToShortDateString

        TextBox1.Focus()
    End Sub
    Private Sub Texto()
        Me.Label2.Text = "Desde Socio*"
        Me.Label3.Text = "Hasta Socio*"
        Me.FlatCheckBox1.Text = "Título en Todas las Páginas"
        Me.cmdMostrar.Text = "&Mostrar"
        Me.cmdLimpiar.Text = "&Limpiar"

        Me.Tool1.SetToolTip(Me.cmdMostrar, "Muestra el Informe en Formato de Impresion")
        Me.Tool1.SetToolTip(Me.cmdLimpiar, "Limpia la pantalla")

        ' Texto runs once per Load, so Salir is attached only once; a second call would make
        ' Escape trigger Close twice.
        AddHandler Me.KeyPress, AddressOf Salir
    End Sub
    ''' <summary>
    ''' Captions and the cleared state are set before Configuraciones, so restored window state and
    ''' colours are applied on top of the defaults.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Texto()
        Limpiar()
        Call AsignarEventos(Me)
        Call Configuraciones()

        Label1.Font = New System.Drawing.Font("Algerian", 27, System.Drawing.FontStyle.Bold)
    End Sub

    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        ' Only the "from" member and "from" cargo are required; the two "to" boxes may stay empty.
        ' Nothing happens if either required box is blank.
        If TextBox1.Text <> "" And TextBox5.Text <> "" Then
            Call ArmarCondicion()
            Call InfPlanillaDescuentoAso()
        End If
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Call Limpiar()
    End Sub

    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Me.TextBox1.Focus()
        End If

        If KeyAscii = 42 Then

            Mensaje(Fecha1.Mensaje, Nothing)
        End If

    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.cmdMostrar.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje, Nothing)
    End Sub

    ''' <summary>
    ''' Chooses one of three mutually exclusive filters from the member boxes. With TextBox1 = "10"
    ''' and TextBox2 = "25" it gives "AND CAST(CL.NUMCLIENTE AS NUMERIC) &gt;= '10' AND
    ''' CAST(CL.NUMCLIENTE AS NUMERIC) &lt;= '25' ". With only "10" it keeps just the lower bound.
    ''' With both boxes empty the fragment stays "". Single quotes in the input are doubled before
    ''' concatenation. cmdMostrar_Click only calls this when TextBox1 is filled.
    ''' </summary>
    Private Sub ArmarCondicion()
        condicionCliente = ""

        If Me.TextBox1.Text.Length <> 0 And Me.TextBox2.Text.Length <> 0 Then
            'de Socio a Socio
            condicionCliente = condicionCliente & "AND CAST(CL.NUMCLIENTE AS NUMERIC) >= '" & Me.TextBox1.Text.Replace("'", "''") & "' AND " & _
                               "CAST(CL.NUMCLIENTE AS NUMERIC) <= '" & Me.TextBox2.Text.Replace("'", "''") & "' "
        End If
        If Me.TextBox1.Text.Length <> 0 And Me.TextBox2.Text.Length = 0 Then
            'de Socio en adelante
            condicionCliente = condicionCliente & "AND CAST(CL.NUMCLIENTE AS NUMERIC) >= '" & Me.TextBox1.Text.Replace("'", "''") & "'"
        End If

        If Me.TextBox1.Text.Length = 0 And Me.TextBox2.Text.Length <> 0 Then
            'hasta
            condicionCliente = condicionCliente & "AND CAST(CL.NUMCLIENTE AS NUMERIC) <= '" & Me.TextBox2.Text.Replace("'", "''") & "' "
        End If

    End Sub
    ''' <summary>
    ''' The title option is passed as a Byte flag (1 when ticked, 0 otherwise). The raw text of all
    ''' four range boxes goes to informe.infPlanillaDescuentoAso along with the prebuilt member
    ''' condition. Every click creates a new viewer and report, so each run opens its own maximized
    ''' window with the group tree hidden.
    ''' </summary>
    Private Sub InfPlanillaDescuentoAso()
        Dim DetallarCargo As Byte
        If Me.FlatCheckBox1.Checked = True Then
            DetallarCargo = 1
        Else
            DetallarCargo = 0
        End If

        Ver = New VerInformes
        reporte = New Reportes.InfPlanillaDescuentoAso

        reporte.SetDataSource(informe.infPlanillaDescuentoAso(Fecha1.FechaCadena, DetallarCargo, condicionCliente, CByte(tipo), Me.TextBox1.Text, Me.TextBox2.Text, Me.TextBox5.Text, Me.TextBox4.Text))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        ' Fills Label7 with the member's name for the typed number, then stores that member's
        ' CODCLIENTE in Tag. The SQL lookup uses the trimmed text with quotes doubled.
        Mensaje(funcion.descripcion_rango(TextBox1, Label7, "NUMCLIENTE", "PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE))", EmpCodigo), Nothing)
        TextBox1.Tag = funcion.ExecuteScalar("select isnull(CODCLIENTE, 0) from PRESTAMOCLIENTE where NUMCLIENTE = '" & _
        TextBox1.Text.Trim.Replace("'", "''") & "'")
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown

        ' Arrow keys walk the chain Fecha1, TextBox1, TextBox2, TextBox5, TextBox4, cmdMostrar; Up
        ' from Fecha1 jumps to cmdMostrar.
        Select Case e.KeyCode
            Case Keys.Up
                Me.Fecha1.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' Characters not found in StringCadena are dropped by setting KeyAscii to 0, which marks
        ' the key handled. Enter and the asterisk are acted on only inside the Else branch, so
        ' they must appear in StringCadena to work here.
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox2.Focus()
            End If
            If KeyAscii = 42 Then

                ' Asterisk runs the member search. A nonzero Campo_clave_tablas means a row was
                ' chosen, and its key, number and name fill this box's Tag, Text and label. The
                ' asterisk itself is then swallowed so it never reaches the text.
                Buscar_Tabla("PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", _
                             "CODCLIENTE", "NUMCLIENTE", "Buscar Socio", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    Me.TextBox1.Tag = Campo_clave_tablas
                    Me.TextBox1.Text = Campo_numero_tablas
                    Me.Label7.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        ' Same lookup as TextBox1_Validated, for the upper bound of the member range, with the
        ' name shown in Label6.
        Mensaje(funcion.descripcion_rango(TextBox2, Label6, "NUMCLIENTE", "PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE))", EmpCodigo), Nothing)
        TextBox2.Tag = funcion.ExecuteScalar("select isnull(CODCLIENTE, 0) from PRESTAMOCLIENTE where NUMCLIENTE = '" & _
        TextBox2.Text.Trim.Replace("'", "''") & "'")
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' Same filtering as TextBox1_KeyPress: keys outside StringCadena are swallowed. Enter
        ' moves on to TextBox5 and the asterisk fills TextBox2 and Label6 from the member search.
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox5.Focus()
            End If
            If KeyAscii = 42 Then

                Buscar_Tabla("PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", _
                             "CODCLIENTE", "NUMCLIENTE", "Buscar Socio", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    Me.TextBox2.Tag = Campo_clave_tablas
                    Me.TextBox2.Text = Campo_numero_tablas
                    Me.Label6.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox5.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox5_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged

    End Sub

    ''' <summary>
    ''' Unlike the member boxes, the two cargo boxes move focus on arrow keys without setting
    ''' e.Handled.
    ''' </summary>
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
            Case Keys.Down
                TextBox4.Focus()
        End Select
    End Sub

    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        ' The cargo boxes do not filter characters against StringCadena. Only Enter (next box) and
        ' the asterisk (cargo search) get special handling.
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TextBox4.Focus()
        End If
        If KeyAscii = 42 Then

            ' Searches the CARGO table by DESCARGO. The chosen key, number and description fill
            ' TextBox5's Tag, Text and Label13, and the asterisk is swallowed.
            Buscar_Tabla("CARGO", "DESCARGO", "CODCARGO", "NUMCARGO", "Buscar Cargo", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> "0" Then
                Me.TextBox5.Tag = Campo_clave_tablas
                Me.TextBox5.Text = Campo_numero_tablas
                Me.Label13.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        ' Shows the cargo description for the typed NUMCARGO in Label13. Unlike the member boxes,
        ' Tag is not refreshed here, so it holds only what the search last set.
        Mensaje(funcion.descripcion_rango(TextBox5, Label13, "NUMCARGO", "CARGO", "DESCARGO", EmpCodigo), Nothing)
    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged

    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()
            Case Keys.Down
                cmdMostrar.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Same pattern as TextBox5_KeyPress for the upper cargo bound. Enter moves focus to the
    ''' Mostrar button.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            cmdMostrar.Focus()
        End If
        If KeyAscii = 42 Then

            Buscar_Tabla("CARGO", "DESCARGO", "CODCARGO", "NUMCARGO", "Buscar Cargo", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> "0" Then
                Me.TextBox4.Tag = Campo_clave_tablas
                Me.TextBox4.Text = Campo_numero_tablas
                Me.Label12.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        ' Shows the description for the upper cargo bound in Label12, using the same lookup as
        ' TextBox5_Validated.
        Mensaje(funcion.descripcion_rango(TextBox4, Label12, "NUMCARGO", "CARGO", "DESCARGO", EmpCodigo), Nothing)
    End Sub

    Private Sub Fecha1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.TextChanged

    End Sub
End Class
End Namespace
