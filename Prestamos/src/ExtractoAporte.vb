' Collects a date range, a range of member numbers and a range of cargo numbers, turns the dates
' and member numbers into SQL filter text, and passes that text with the raw inputs to a report
' data source that feeds a maximized Crystal Reports viewer. Window state and the two background
' gradient colours are read from ElriVo.xml beside the assembly on load and written back on
' closing. Enter moves focus through Fecha1, Fecha2, TextBox1, TextBox2, TextBox4, TextBox3 and
' then cmdMostrar, and an asterisk opens a lookup or message. The Mostrar button must run
' Validaciones, then ArmarCondicion, then infExtractoAporte, because the report reads the filter
' fields that ArmarCondicion sets.
Namespace Prestamos
Public Class ExtractoAporte
    Dim i, tipo As Integer
    ''' <summary>
    ''' Date filter text built by ArmarCondicion. It is empty or begins with " AND ", so it can
    ''' follow an existing predicate.
    ''' </summary>
    Dim condicion As String
    ''' <summary>
    ''' Member-number filter text built by ArmarCondicion. Unlike condicion, it has no leading AND
    ''' and is empty when both member boxes are empty.
    ''' </summary>
    Dim condicionCliente As String
    Dim orden As String
    Dim canDecimales As Long

    ''' <summary>
    ''' Refresh repaints the gradient with the new colour. The colour names are copied into Color1
    ''' and Color2, which _Closing writes back to ElriVo.xml.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub
    ''' <summary>
    ''' Replaces the normal background with a diagonal gradient over the whole client area. The
    ''' gradient runs from TopLeftColor to BottomRightColor.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim backBrush As System.Drawing.Brush = Nothing
        Try
            ' LinearGradientBrush throws when the rectangle has zero width or height, as it does
            ' when the form is minimized. The empty Catch lets painting carry on in that case, and
            ' backBrush then stays Nothing.
            backBrush = New System.Drawing.Drawing2D.LinearGradientBrush(ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(backBrush, ClientRectangle)
        Catch
        Finally
            ' Disposes the brush whether or not FillRectangle succeeded, because GDI+ brushes hold
            ' unmanaged resources.
            If Not backBrush Is Nothing Then backBrush.Dispose()
        End Try
    End Sub

    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The gradient is computed from ClientRectangle, so a resize needs a full repaint.
        ' Otherwise only the newly exposed strip would be painted, with a mismatched gradient.
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Colour names captured in ColorChanged and persisted by _Closing. This class sets them
    ''' nowhere else.
    ''' </summary>
    Dim Color1, Color2 As String
    ''' <summary>
    ''' Reads ElriVo.xml from the assembly's folder. Under configuration/Usuario, each add node is
    ''' matched on its key against this form's Name. The key "ExtractoAporte" with value "1" means
    ''' maximized; any other value means normal. The keys "ExtractoAporteColor1" and
    ''' "ExtractoAporteColor2" hold colour names. A missing file or a missing configuration/Usuario
    ''' element raises an exception here.
    ''' </summary>
    Private Sub Configuraciones()

        ' Ruta del archivo de configuracion
        Dim Ensamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim rutaFichero As String = Ensamblado.Location

        Dim rutaCarpeta As String = rutaFichero
        ' The settings file is looked up in the folder of the running assembly, not in the current
        ' working directory.
        rutaCarpeta = System.IO.Path.GetDirectoryName(rutaFichero)

        Dim fichero As New System.IO.FileInfo(rutaCarpeta & "\ElriVo.xml")

        ' Creamos un XmlDocument con el contenido del fichero de configuracion
        Dim doc As New System.Xml.XmlDocument
        doc.Load(fichero.FullName)

        ' Obtener los nodos raiz del documento XML
        Dim padre As System.Xml.XmlNode
        ' Each indexer returns the first child element with that name, so only the first Usuario
        ' section is read.
        padre = doc("configuration")("Usuario")

        ' Recorremos todos los nodos 'add'
        Dim nodo As System.Xml.XmlNode
        For Each nodo In padre
            ' Child nodes that are not add elements, such as XML comments, are skipped.
            If nodo.Name = "add" Then
                ' Keys are compared exactly and case-sensitively with the form's Name.
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    ' Color.FromName returns a colour with all ARGB components zero when the name
                    ' is not a known colour, so an unrecognised name gives a transparent corner
                    ' colour.
                    TopLeftColor.Color = System.Drawing.Color.FromName(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    BottomRightColor.Color = System.Drawing.Color.FromName(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next nodo

    End Sub
    ''' <summary>
    ''' Reloads ElriVo.xml, overwrites the value attribute of the add nodes keyed by the form name
    ''' and its Color1 and Color2 suffixes, then saves the whole file. Only nodes that already exist
    ''' are updated and none are created, so a key missing from the file is never persisted.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        ' Ruta del archivo de configuracion
        Dim Ensamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim rutaFichero As String = Ensamblado.Location

        Dim rutaCarpeta As String = rutaFichero
        rutaCarpeta = System.IO.Path.GetDirectoryName(rutaFichero)

        Dim fichero As New System.IO.FileInfo(rutaCarpeta & "\ElriVo.xml")

        ' Creamos un XmlDocument con el contenido del fichero de configuracion
        Dim doc As New System.Xml.XmlDocument
        doc.Load(fichero.FullName)

        ' Obtener los nodos raiz del documento XML
        Dim padre As System.Xml.XmlNode
        padre = doc("configuration")("Usuario")

        ' Recorremos todos los nodos 'add'
        Dim nodo As System.Xml.XmlNode
        For Each nodo In padre
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Only Maximized is stored as "1". Normal and Minimized are both stored as
                    ' "0", so a form closed while minimized reopens in the normal state.
                    If Me.WindowState = FormWindowState.Maximized Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next nodo

        ' Guardamos el archivo de configuracion
        doc.Save(fichero.FullName)

    End Sub

    ''' <summary>
    ''' Closes the form on Escape (character 27). It is attached to the form's KeyPress in Texto
    ''' rather than through a Handles clause.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Resets every input and label. The title-on-all-pages option defaults back to checked, and
    ''' focus returns to Fecha1, where the Enter chain begins.
    ''' </summary>
    Private Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        Fecha1.ResetText()
        Fecha2.ResetText()
        Label6.Text = ""
        Label7.Text = ""
        Label10.Text = ""
        Label11.Text = ""
        FlatCheckBox1.Checked = True
        Fecha1.Focus()
    End Sub


    Private Sub Texto()
        Label4.Text = "Desde Fecha"
        Label5.Text = "Hasta Fecha"
        Label2.Text = "Desde Socio*"
        Label3.Text = "Hasta Socio*"
        Label8.Text = "Hasta Cargo*"
        Label9.Text = "Desde Cargo*"
        FlatCheckBox1.Text = "Título en Todas las Páginas"
        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "&Limpiar"

        Me.Tool1.SetToolTip(Me.cmdMostrar, "Muestra el Informe en Formato de Impresion")
        Me.Tool1.SetToolTip(Me.cmdLimpiar, "Limpia la pantalla")
        ' Texto runs once from _Load. Calling it again would attach Salir a second time, so Escape
        ' would call Close twice.
        AddHandler KeyPress, AddressOf Salir
    End Sub

    ''' <summary>
    ''' Captions are set and inputs cleared before Configuraciones applies the saved window state
    ''' and colours. If ElriVo.xml or its Usuario section is missing, Configuraciones throws and the
    ''' font line after it does not run.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Texto()
        Limpiar()
        Call Principal.AsignarEventos(Me)
        Me.Configuraciones()
        Me.Label1.Font = New Font("Algerian", 27.0F, FontStyle.Bold)
    End Sub

    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        ' Returns silently, with no message, when the first member number is empty. Because of
        ' this, a report always has a lower member bound, and the only-upper-bound case in
        ' ArmarCondicion is never reached from this button.
        If TextBox1.Text = "" Then
            Exit Sub
        End If
        If Validaciones() = True Then

            ' Must run before infExtractoAporte, which reads the condicion and condicionCliente
            ' fields set here.
            ArmarCondicion()

            infExtractoAporte()

        End If

    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub

    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' Enter moves to the next field. An asterisk (42) shows the date control's own Mensaje
        ' text.
        If KeyAscii = 13 Then
            Fecha2.Focus()
        End If
        If KeyAscii = 42 Then
            Principal.Mensaje(Fecha1.Mensaje, Nothing)
        End If
    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TextBox1.Focus()
        End If
        If KeyAscii = 42 Then
            Principal.Mensaje(Fecha2.Mensaje, Nothing)

        End If
    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        ' Up from Fecha1 wraps to the Mostrar button. Arrow keys follow their own order, which
        ' differs from the Enter chain.
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up
                Me.cmdMostrar.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                Fecha2.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up
                Fecha1.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        ' Shows whatever text the date control exposes in Mensaje after it loses focus.
        Principal.Mensaje(Fecha1.Mensaje, Nothing)

    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Principal.Mensaje(Fecha2.Mensaje, Nothing)
        ' An empty end date is filled with today's short date. Any later report therefore gets an
        ' upper date bound, provided focus passed through Fecha2.
        If Fecha2.FechaCadena = "" Then
            Fecha2.Text = Now.ToShortDateString
        End If
    End Sub

    ''' <summary>
    ''' Compares the dates only when both are filled in, and uses a strict less-than, so equal dates
    ''' pass. For example, an end date one day before the start date shows a message, puts focus on
    ''' Fecha2 and returns False.
    ''' </summary>
    Function Validaciones() As Boolean
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Principal.Mensaje("La FechaHasta debe ser mayor", Nothing)
                Fecha2.Focus()
                Return False
            End If
        End If
        Return True
    End Function

    Private Sub ArmarCondicion()
        ' Both filters are cleared first so that text from an earlier click does not build up.
        condicion = ""
        condicionCliente = ""
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            ' For example, TextBox1 "15" and TextBox2 "40" give " (CL.NUMCLIENTE) >= 15 AND
            ' (CL.NUMCLIENTE) <= 40 ".
            condicionCliente = condicionCliente + " (CL.NUMCLIENTE) >= " + LiteralNumCliente(TextBox1.Text) + " AND (CL.NUMCLIENTE) <= " + LiteralNumCliente(TextBox2.Text) + " "
        End If
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length = 0 Then
            condicionCliente = condicionCliente + " (CL.NUMCLIENTE) >= " + LiteralNumCliente(TextBox1.Text) + ""
        End If
        If TextBox1.Text.Length = 0 And TextBox2.Text.Length <> 0 Then
            condicionCliente = condicionCliente + " (CL.NUMCLIENTE) <= " + LiteralNumCliente(TextBox2.Text) + " "
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            ' Makes both ends cover whole days, from 00:00:00 on the start date to 23:59:59 on the
            ' end date. The date text goes into the CAST exactly as FechaCadena returns it.
            condicion = condicion & " AND A.FECHAMOVIMIENTO  >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) AND A.FECHAMOVIMIENTO <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            condicion = condicion & " AND A.FECHAMOVIMIENTO >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion & " AND A.FECHAMOVIMIENTO <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If
    End Sub

    ''' <summary>
    ''' Text that parses as an invariant-culture decimal becomes a bare number literal. For example,
    ''' " 0012 " gives "12", "-3" gives "-3", and "12.50" gives "12.50", because Decimal keeps its
    ''' scale. Anything else becomes a quoted string with each apostrophe doubled, so "1,5" gives
    ''' "'1,5'" and "O'Neil" gives "'O''Neil'".
    ''' </summary>
    Private Function LiteralNumCliente(ByVal valor As String) As String
        Dim numero As Decimal
        If Decimal.TryParse(valor, System.Globalization.NumberStyles.Integer Or System.Globalization.NumberStyles.AllowDecimalPoint, System.Globalization.CultureInfo.InvariantCulture, numero) Then
            Return numero.ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If
        Return "'" & valor.Replace("'", "''") & "'"
    End Function

    Private Sub infExtractoAporte()
        Dim TodosPagina As Byte
        ' The report receives the title-on-all-pages option as a byte, 1 when checked and 0
        ' otherwise.
        If FlatCheckBox1.Checked = True Then
            TodosPagina = 1
        Else
            TodosPagina = 0
        End If
        ' Each call creates a new viewer and report object, so every click opens another window,
        ' shown modelessly.
        Ver = New VerInformes
        reporte = New Reportes.infExtractoAporte
        ' The argument list passes TextBox4 before TextBox3 and passes the raw date and member
        ' texts alongside the SQL fragments built by ArmarCondicion.
        reporte.SetDataSource(informe.infExtractoAporte(Fecha1.FechaCadena, Fecha2.FechaCadena, TodosPagina, condicion, tipo, TextBox1.Text, TextBox2.Text, TextBox4.Text, TextBox3.Text, condicionCliente))
        ' Hides the Crystal Reports group tree panel so the report gets the full width.
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        ' descripcion_rango fills Label7 from PRESTAMOCLIENTE for the typed NUMCLIENTE, and its
        ' result is shown through Mensaje. The Tag then receives CODCLIENTE for the trimmed
        ' number, with ISNULL turning a null code into 0.
        Principal.Mensaje(funcion.descripcion_rango(TextBox1, Label7, "NUMCLIENTE", "PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE))", EmpCodigo), Nothing)
        TextBox1.Tag = Principal.funcion.ExecuteScalar("select isnull(CODCLIENTE, 0) from PRESTAMOCLIENTE where NUMCLIENTE = '" + TextBox1.Text.Trim.Replace("'", "''") + "'")
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up
                Me.cmdMostrar.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)
        ' Any character missing from StringCadena is cancelled by setting KeyAscii to 0 and later
        ' marking the event handled. Enter and asterisk therefore only work if StringCadena
        ' contains them.
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        End If
        If KeyAscii = 13 Then
            TextBox2.Focus()
        End If
        If KeyAscii = 42 Then
            ' Buscar_Tabla reports the chosen row through Campo_clave_tablas, Campo_numero_tablas
            ' and Campo_descripcion_tablas. A key of 0 means nothing was chosen, and the box is
            ' then left unchanged.
            Call Buscar_Tabla("PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "CODCLIENTE", "NUMCLIENTE", "Buscar Socio", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox1.Tag = Campo_clave_tablas
                TextBox1.Text = Campo_numero_tablas
                Label7.Text = Campo_descripcion_tablas
            End If
            ' The asterisk is always swallowed so that it never lands in the box.
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        ' Same lookup as TextBox1_Validated, but for the upper member number, writing the name to
        ' Label6.
        Principal.Mensaje(funcion.descripcion_rango(TextBox2, Label6, "NUMCLIENTE", "PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE))", EmpCodigo), Nothing)
        TextBox2.Tag = Principal.funcion.ExecuteScalar("select isnull(CODCLIENTE, 0) from PRESTAMOCLIENTE where NUMCLIENTE = '" + TextBox2.Text.Trim.Replace("'", "''") + "'")
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)
        ' Same character filter as TextBox1, so Enter moves on to TextBox4 only if StringCadena
        ' allows it.
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        End If
        If KeyAscii = 13 Then
            TextBox4.Focus()
        End If
        If KeyAscii = 42 Then
            Call Buscar_Tabla("PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "CODCLIENTE", "NUMCLIENTE", "Buscar Socio", "", "", "", "", "", "", "", "", "", "", "", "")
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

    ''' <summary>
    ''' Down from the upper member box goes back to Fecha1, unlike Enter, which moves on to the
    ''' cargo boxes.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up
                TextBox1.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged

    End Sub

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        ' Looks up NUMCARGO in CARGO and writes its DESCARGO into Label11.
        Principal.Mensaje(funcion.descripcion_rango(TextBox4, Label11, "NUMCARGO", "CARGO", "DESCARGO", EmpCodigo), Nothing)
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up
                TextBox2.Focus()
            Case System.Windows.Forms.Keys.Down
                TextBox3.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' No character filter is applied here, so any key reaches the box except the asterisk, which
    ''' opens the cargo lookup and is always swallowed.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TextBox3.Focus()
        End If
        If KeyAscii = 42 Then
            Call Buscar_Tabla("CARGO", "DESCARGO", "CODCARGO", "NUMCARGO", "Buscar Cargo", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> "0" Then
                TextBox4.Tag = Campo_clave_tablas
                TextBox4.Text = Campo_numero_tablas
                Label11.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        ' Looks up NUMCARGO in CARGO and writes its DESCARGO into Label10.
        Principal.Mensaje(funcion.descripcion_rango(TextBox3, Label10, "NUMCARGO", "CARGO", "DESCARGO", EmpCodigo), Nothing)
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up
                TextBox4.Focus()
            Case System.Windows.Forms.Keys.Down
                cmdMostrar.Focus()
        End Select
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            ' Enter on the last cargo box moves focus to the Mostrar button, which ends the Enter
            ' chain.
            cmdMostrar.Focus()
        End If
        If KeyAscii = 42 Then
            Call Buscar_Tabla("CARGO", "DESCARGO", "CODCARGO", "NUMCARGO", "Buscar Cargo", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> "0" Then
                TextBox3.Tag = Campo_clave_tablas
                TextBox3.Text = Campo_numero_tablas
                Label10.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub Fecha1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.TextChanged

    End Sub

    Private Sub Fecha2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.TextChanged

    End Sub
End Class
End Namespace
