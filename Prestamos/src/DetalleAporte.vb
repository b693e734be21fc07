' Collects filters for a contributions-detail report and opens the report in a new viewer window.
' The user may give an optional date range, member-number range and entry-number range. Clicking
' Mostrar checks the dates, turns the inputs into SQL fragments kept in fields, and passes them
' with the raw values to informe.infDetalleAporte. On load the form sets its captions, clears the
' inputs, wires events and restores its window state and gradient colours from ElriVo.xml, which
' it writes back on closing. Enter and the arrow keys move focus between fields, and the asterisk
' key opens a lookup or shows a date message.
Imports System.ComponentModel
Imports System.Reflection

Namespace Prestamos
Public Class DetalleAporte
    Dim i As Integer
    ''' <summary>
    ''' Passed to the report call through CByte, so any value it holds must lie between 0 and 255 or
    ''' the conversion throws.
    ''' </summary>
    Dim tipo As Integer
    ''' <summary>
    ''' The three filter strings are rebuilt from scratch by ArmarCondicion on every Mostrar click.
    ''' condicion holds the C.FECHAINGRESO range, condicionCliente holds the member and entry-number
    ''' ranges, and condicionAporte holds the FECHAMOVIMIENTO range.
    ''' </summary>
    Dim condicion As String
    Dim condicionCliente As String
    Dim condicionAporte As String
    Dim orden As String
    Dim canDecimales As Long
    ''' <summary>
    ''' Colour names set by ColorChanged. They hold Nothing until that handler has run at least
    ''' once.
    ''' </summary>
    Dim Color1, Color2 As String

    ''' <summary>
    ''' Handles both colour controls. Refresh repaints at once, so OnPaintBackground redraws the
    ''' gradient with the colour just picked.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        ' just for a smooth visual effect
        Me.Refresh()

        ' Color.Name gives the known-colour name, for example "SteelBlue". This is the text that
        ' _Closing stores and that Configuraciones turns back into a colour.
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Replaces the default background with a diagonal gradient that runs from TopLeftColor at the
    ''' top-left corner to BottomRightColor at the bottom-right, spread over the whole client area.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim brush As System.Drawing.Brush

        Try
            brush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.TopLeftColor.Color, Me.BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)

            e.Graphics.FillRectangle(brush, Me.ClientRectangle)
        Catch
        Finally
            ' If the brush constructor threw, for example on an empty client rectangle while the
            ' form is minimized, brush is still Nothing, and this check avoids calling Dispose on
            ' it.
            If Not brush Is Nothing Then
                brush.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' A full repaint on every resize makes the gradient stretch to the new size instead of only
    ''' the newly exposed strip being drawn.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml from the folder of the executing assembly. It expects
    ''' configuration/Usuario with add elements. The key equal to the form name holds "1" for
    ''' maximized and anything else for normal; the keys Name &amp; "Color1" and Name &amp; "Color2"
    ''' hold colour names. A missing file or element raises an exception into _Load.
    ''' </summary>
    Private Sub Configuraciones()
        'Recupera las configuraciones del Formulario ubicadas en el archivo ElriVo.xml
        Dim oDoc As Xml.XmlDocument
        Dim oNode As Xml.XmlNode
        Dim oFile As System.IO.FileInfo

        'Creacion de documento xml instanciando la clase System.Reflection.Assembly 
        '(Libreria de ensamblados)
        Dim thisExe As System.Reflection.Assembly
        thisExe = System.Reflection.Assembly.GetExecutingAssembly()

        'Creo el objeto FileInfo para obtener informacion de archivos.
        oFile = New System.IO.FileInfo(System.IO.Path.GetDirectoryName(thisExe.Location) + "\ElriVo.xml")

        'Creo el documento XML a partir del archivo ElriVo.xml
        oDoc = New Xml.XmlDocument
        ' With no resolver, loading does not fetch external entities or DTDs named in the file.
        oDoc.XmlResolver = Nothing
        oDoc.Load(oFile.FullName)

        'Recorro los nodos del xml para buscar la llave Usuario asociada al nombre del formulario
        For Each oNode In oDoc.Item("configuration").Item("Usuario")
            ' Only add elements are read, so comments and other nodes inside Usuario are skipped.
            If oNode.Name = "add" Then
                ' Each add element is tested against all three keys on its own. If a key appears
                ' more than once, the last matching element decides the result.
                If oNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If oNode.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If oNode.Attributes.GetNamedItem("key").Value = (Me.Name.ToString & "Color1") Then
                    Me.TopLeftColor.Color = ColorDesdeNombre(oNode.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If oNode.Attributes.GetNamedItem("key").Value = (Me.Name.ToString & "Color2") Then
                    Me.BottomRightColor.Color = ColorDesdeNombre(oNode.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Uses the same file, path and structure as Configuraciones, but only updates add elements
    ''' that already exist. A key missing from ElriVo.xml is never created, so the file must already
    ''' contain all three keys. If the file or an element is missing, the exception leaves this
    ''' Closing handler.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        'Almacena las configuraciones del Formulario en el archivo ElriVo.xml
        Dim oDoc As Xml.XmlDocument
        Dim oNode As Xml.XmlNode
        Dim oFile As System.IO.FileInfo

        'Creacion de documento xml instanciando la clase System.Reflection.Assembly 
        '(Libreria de ensamblados)
        Dim thisExe As System.Reflection.Assembly
        thisExe = System.Reflection.Assembly.GetExecutingAssembly()

        'Creo el objeto FileInfo para obtener informacion de archivos.
        oFile = New System.IO.FileInfo(System.IO.Path.GetDirectoryName(thisExe.Location) + "\ElriVo.xml")

        'Creo el documento XML a partir del archivo ElriVo.xml
        oDoc = New Xml.XmlDocument
        oDoc.XmlResolver = Nothing
        oDoc.Load(oFile.FullName)

        'Recorro los nodos del xml para buscar la llave Usuario asociada al nombre del formulario
        For Each oNode In oDoc.Item("configuration").Item("Usuario")
            If oNode.Name = "add" Then
                If oNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        ' Writes "1" for maximized and "0" for every other state, including
                        ' minimized, which Configuraciones later reads back as Normal.
                        oNode.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        oNode.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If oNode.Attributes.GetNamedItem("key").Value = (Me.Name.ToString & "Color1") Then
                    oNode.Attributes.GetNamedItem("value").Value = Color1
                End If
                If oNode.Attributes.GetNamedItem("key").Value = (Me.Name.ToString & "Color2") Then
                    oNode.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        'Almacena las configuraciones en el archivo ElriVo.xml
        oDoc.Save(oFile.FullName)

    End Sub
    ''' <summary>
    ''' Attached by Texto with AddHandler rather than a Handles clause, so it only works once _Load
    ''' has called Texto. Key code 27 is Escape.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 27 Then
            'Salir del form al presionar la tecla Esc.
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns the form to its start state: all four range boxes and both dates empty, the four
    ''' description labels blank, RadioButton1 selected, the title check box ticked, and focus on
    ''' the first date.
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
        ' RadioButton1 selected gives tipoA = 1 in infDetalleAporte.
        RadioButton1.Checked = True
        FlatCheckBox1.Checked = True
        Fecha1.Focus()
    End Sub

    Private Sub Texto()
        Label4.Text = "Desde Fecha"
        Label5.Text = "Hasta Fecha"
        Label2.Text = "Desde Socio*"
        Label3.Text = "Hasta Socio*"
        Label8.Text = "Hasta Nro Ingreso*"
        Label9.Text = "Desde Nro Ingreso*"
        FlatCheckBox1.Text = "Título en Todas las Páginas"
        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "&Limpiar"
        Tool1.SetToolTip(cmdMostrar, "Muestra el Informe en Formato de Impresion")
        Tool1.SetToolTip(cmdLimpiar, "Limpia la pantalla")
        ' In the code shown, Texto is called only from _Load, so Salir is attached once. Calling
        ' Texto again would make Escape run Salir twice.
        AddHandler Me.KeyPress, AddressOf Salir
    End Sub

    ''' <summary>
    ''' The order matters. Captions are set first, then the inputs are cleared, and then the saved
    ''' settings are applied. If Configuraciones throws because ElriVo.xml or an element is missing,
    ''' the font line below it does not run.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Carga Inicial del form y limpia la pantalla
        Texto()
        Limpiar()
        AsignarEventos(Me)
        Configuraciones()
        Label1.Font = New Font("Algerian", 27, FontStyle.Bold)
    End Sub

    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        ' ArmarCondicion must run before infDetalleAporte, because the report reads the condition
        ' fields rather than taking them as return values.
        If Validaciones() Then
            ArmarCondicion()
            infDetalleAporte()
        End If
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub
    '##################################################################### 
    '#                          Rangos de Fechas                         #
    '##################################################################### 
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        ' 13 is Enter, which moves to the next field. 42 is the asterisk, which shows the date
        ' control's own Mensaje text.
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then Fecha2.Focus()
        If KeyAscii = 42 Then Mensaje(Fecha1.Mensaje, Nothing)
    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then TextBox1.Focus()
        If KeyAscii = 42 Then Mensaje(Fecha2.Mensaje, Nothing)
    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        ' Up wraps round to cmdMostrar and Down moves to Fecha2. Handled is set so the control
        ' does not also act on the arrow key itself.
        Select Case e.KeyCode
            Case Keys.Up
                cmdMostrar.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje, Nothing)
    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje, Nothing)
        ' An empty end date is filled with today's date in the current culture's short format, so
        ' leaving the field blank means "up to today".
        If Fecha2.FechaCadena = "" Then Fecha2.Text = Now.ToShortDateString
    End Sub

    ''' <summary>
    ''' Returns True unless both dates are filled and the end date comes before the start date. For
    ''' example, start 10/05 with end 01/05 fails and puts focus on Fecha2, while equal dates pass.
    ''' If only one date is set, there is nothing to compare.
    ''' </summary>
    Function Validaciones() As Boolean
        Validaciones = True
        If Not Fecha1.FechaCadena = "" And Not Fecha2.FechaCadena = "" Then
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Mensaje("La fecha debe ser mayor", Nothing)
                Fecha2.Focus()
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Each pair of inputs gives one of three shapes: both filled gives a closed range, one filled
    ''' gives a single open bound, and neither adds nothing. The condicion and condicionCliente
    ''' fragments begin with " AND ", so they are appended after an existing WHERE clause.
    ''' condicionAporte has no leading AND and stands as a predicate of its own.
    ''' </summary>
    Private Sub ArmarCondicion()
        condicion = ""
        condicionCliente = ""
        condicionAporte = ""
        If Not TextBox1.Text.Length = 0 And Not TextBox2.Text.Length = 0 Then
            ' Example: TextBox1 "5" and TextBox2 "20" give " AND (P.NUMCLIENTE) >= 5 AND
            ' (P.NUMCLIENTE) <= 20 ". LiteralNumero decides whether each value goes in bare or
            ' quoted.
            condicionCliente = condicionCliente & " AND (P.NUMCLIENTE) >= " & LiteralNumero(TextBox1.Text) & " AND (P.NUMCLIENTE) <= " & LiteralNumero(TextBox2.Text) & " "
        End If

        If Not TextBox1.Text.Length = 0 And TextBox2.Text.Length = 0 Then
            condicionCliente = condicionCliente & " AND (P.NUMCLIENTE) >= " & LiteralNumero(TextBox1.Text) & ""
        End If

        If TextBox1.Text.Length = 0 And Not TextBox2.Text.Length = 0 Then
            condicionCliente = condicionCliente & " AND (P.NUMCLIENTE) <= " & LiteralNumero(TextBox2.Text) & " "
        End If

        ' ================================================================
        ' Filtros para rango de Numero de Ingreso
        ' ================================================================
        If Not TextBox4.Text.Length = 0 And Not TextBox3.Text.Length = 0 Then
            ' TextBox4 is the lower bound and TextBox3 the upper bound. Entry numbers always go in
            ' as quoted text literals, with any single quote doubled so it cannot close the
            ' literal.
            condicionCliente = condicionCliente & " AND (C.NUMINGRESO) >= '" & TextBox4.Text.Replace("'", "''") & "' AND (C.NUMINGRESO) <= '" & TextBox3.Text.Replace("'", "''") & "' "
        End If

        If Not TextBox4.Text.Length = 0 And TextBox3.Text.Length = 0 Then
            condicionCliente = condicionCliente & " AND (C.NUMINGRESO) >= '" & TextBox4.Text.Replace("'", "''") & "'"
        End If

        If TextBox4.Text.Length = 0 And Not TextBox3.Text.Length = 0 Then
            condicionCliente = condicionCliente & " AND (C.NUMINGRESO) <= '" & TextBox3.Text.Replace("'", "''") & "' "
        End If

        If Not Fecha1.FechaCadena = "" And Not Fecha2.FechaCadena = "" Then
            ' FechaCadena is put in exactly as the control returns it. Adding 00:00:00 to the
            ' start and 23:59:59 to the end makes both whole days count, so 01/05 to 31/05 covers
            ' up to the last second of 31/05.
            condicion = condicion & " AND C.FECHAINGRESO  >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME)" &
            " AND C.FECHAINGRESO <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "

        End If

        If Not Fecha1.FechaCadena = "" And Fecha2.FechaCadena = "" Then
            condicion = condicion & " AND C.FECHAINGRESO >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) "
        End If

        If Fecha1.FechaCadena = "" And Not Fecha2.FechaCadena = "" Then
            condicion = condicion & " AND C.FECHAINGRESO <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If

        ' APORTE
        If Not Fecha1.FechaCadena = "" And Not Fecha2.FechaCadena = "" Then
            ' FECHAMOVIMIENTO is cast to DATE, so its time part is dropped before it is compared
            ' with the day bounds.
            condicionAporte = condicionAporte & " CAST(FECHAMOVIMIENTO AS DATE) >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME)" &
            " AND CAST(FECHAMOVIMIENTO AS DATE) <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "

        End If

        If Not Fecha1.FechaCadena = "" And Fecha2.FechaCadena = "" Then
            condicionAporte = condicionAporte & " CAST(FECHAMOVIMIENTO AS DATE) >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) "
        End If

        If Fecha1.FechaCadena = "" And Not Fecha2.FechaCadena = "" Then
            condicionAporte = condicionAporte & " CAST(FECHAMOVIMIENTO AS DATE) <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If

    End Sub

    ''' <summary>
    ''' Text that parses as an integer under the invariant culture is sent as a bare number. The
    ''' Integer style allows a leading sign and surrounding spaces, so " 0042" becomes 42 and "-7"
    ''' becomes -7. Anything else, such as "12a" or "1,000", becomes a quoted string with single
    ''' quotes doubled, giving '12a'.
    ''' </summary>
    Private Function LiteralNumero(ByVal valor As String) As String
        Dim numero As Decimal
        If Decimal.TryParse(valor, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture, numero) Then
            Return numero.ToString(Globalization.CultureInfo.InvariantCulture)
        End If
        Return "'" & valor.Replace("'", "''") & "'"
    End Function

    Private Sub infDetalleAporte()
        'Para obtener el valor del flatCheckBox : 1 = true, 0 = false
        Dim chec As Byte
        Dim tipoA As Integer
        If FlatCheckBox1.Checked Then
            chec = 1
        Else
            chec = 0
        End If

        ' tipoA is 0 only when RadioButton2 is checked. RadioButton1 or any other choice gives 1.
        If RadioButton1.Checked Then 'TODOS
            tipoA = 1
        Else
            If RadioButton2.Checked Then 'DIFERENCIAS
                tipoA = 0
            Else
                tipoA = 1
            End If
        End If

        'Llama al visualizador del informe y lo refrezca
        Ver = New VerInformes
        reporte = New Reportes.infExtracto
        ' The raw dates and box texts are passed together with the prebuilt fragments, and the
        ' title-on-every-page choice is passed as the byte chec.
        reporte.SetDataSource(informe.infDetalleAporte(Fecha1.FechaCadena, Fecha2.FechaCadena, chec, condicion, CByte(tipo), TextBox1.Text,
                                                       TextBox2.Text, TextBox4.Text, TextBox3.Text, condicionCliente, tipoA, condicionAporte))

        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        'unir report con viewer
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()

    End Sub
    '###############################################################################################
    '#                             TEXTBOX socio DESDE                                               #
    '###############################################################################################
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    ''' <summary>
    ''' funcion.descripcion_rango gets TextBox1, Label7, and the column, table and name expression,
    ''' and returns the text shown by Mensaje. Tag then gets the CODCLIENTE of the typed NUMCLIENTE,
    ''' with the text trimmed and quotes doubled. ISNULL only covers a null code in a matching row.
    ''' When no row matches, Tag gets whatever ExecuteScalar returns for an empty result.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Dim textoMensaje As String
        textoMensaje = funcion.descripcion_rango(TextBox1, Label7, "NUMCLIENTE", "PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE))", EmpCodigo)
        Mensaje(textoMensaje, Nothing)
        TextBox1.Tag = funcion.ExecuteScalar("select isnull(CODCLIENTE, 0) from PRESTAMOCLIENTE where NUMCLIENTE = '" & TextBox1.Text.Trim.Replace("'", "''") & "'")
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                cmdMostrar.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' A character not found in StringCadena is dropped by setting KeyAscii to 0 and marking the
    ''' key handled. Enter and the asterisk are only acted on if StringCadena contains them.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TextBox2.Focus()

            ' The asterisk opens a member lookup, and the choice comes back through the shared
            ' Campo_* values. A key of 0 means nothing was picked, so the box keeps its contents.
            ' KeyAscii is set to 0 so the asterisk itself is not typed.
            If KeyAscii = 42 Then
                Buscar_Tabla("PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "CODCLIENTE", "NUMCLIENTE", "Buscar Socio", _
                "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox1.Tag = Campo_clave_tablas
                    TextBox1.Text = Campo_numero_tablas
                    Label7.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True

    End Sub
    '###############################################################################################
    '#                             TEXTBOX socio HASTA                                               #
    '###############################################################################################
    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub

    ''' <summary>
    ''' Does the same as TextBox1_Validated for the upper member bound, filling Label6.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Dim textoMensaje As String
        textoMensaje = funcion.descripcion_rango(TextBox2, Label6, "NUMCLIENTE", "PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE))", EmpCodigo)
        Mensaje(textoMensaje, Nothing)
        TextBox2.Tag = funcion.ExecuteScalar("select isnull(CODCLIENTE, 0) from PRESTAMOCLIENTE where NUMCLIENTE = '" & TextBox2.Text.Trim.Replace("'", "''") & "'")
    End Sub

    ''' <summary>
    ''' Uses the same filter and lookup as TextBox1_KeyPress. Enter moves on to TextBox4, the lower
    ''' entry-number bound.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TextBox4.Focus()

            If KeyAscii = 42 Then
                Buscar_Tabla("PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "CODCLIENTE", "NUMCLIENTE", "Buscar Socio", _
                "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox2.Tag = Campo_clave_tablas
                    TextBox2.Text = Campo_numero_tablas
                    Label6.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True

    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox4.Focus()
                e.Handled = True
        End Select
    End Sub

    '###############################################################################################
    '#                             TEXTBOX ingreso DESDE                                             #
    '###############################################################################################
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        ' Checks the lower entry number against PRESTAMOCAJAINGRESOCAB through descripcion_rango,
        ' using Label11 for the result. Unlike the member boxes, Tag is not set.
        Mensaje(funcion.descripcion_rango(TextBox4, Label11, "NUMINGRESO", "PRESTAMOCAJAINGRESOCAB", "NUMINGRESO", EmpCodigo), Nothing)
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
            Case Keys.Down
                TextBox3.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' There is no StringCadena filter here, so any character can be typed. The asterisk opens a
    ''' lookup of entries joined to their client, showing the client name. Campo_clave_tablas is
    ''' compared with the text "0" here, while the member boxes compare it with the number 0.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then TextBox3.Focus()
        If KeyAscii = 42 Then
            ' The "C.CODEMPRESA =" argument passes Buscar_Tabla a company condition with no value
            ' after the equals sign.
            Buscar_Tabla("PRESTAMOCAJAINGRESOCAB C INNER JOIN PRESTAMOCLIENTE P ON P.CODCLIENTE = C.CODCLIENTE ", "(P.APELLIDO + ' ' + P.NOMBRE)", "CODINGRESO", _
            "NUMINGRESO", "Buscar Ingreso", "C.CODEMPRESA =", "", "", "", "", "", "", "", "", "", "", "")
            If Not Campo_clave_tablas = "0" Then
                TextBox4.Text = Campo_numero_tablas
            End If
            e.Handled = True
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    '###############################################################################################
    '#                             TEXTBOX ingreso HASTA                                             #
    '###############################################################################################
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        ' Does the same as TextBox4_Validated for the upper entry number, filling Label10.
        Mensaje(funcion.descripcion_rango(TextBox3, Label10, "NUMINGRESO", "PRESTAMOCAJAINGRESOCAB", "NUMINGRESO", EmpCodigo), Nothing)
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus()
            Case Keys.Down
                cmdMostrar.Focus()
        End Select
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' Enter on the last field moves focus to cmdMostrar, so a second Enter can start the
        ' report.
        If KeyAscii = 13 Then cmdMostrar.Focus()
        If KeyAscii = 42 Then
            Buscar_Tabla("PRESTAMOCAJAINGRESOCAB C INNER JOIN PRESTAMOCLIENTE P ON P.CODCLIENTE = C.CODCLIENTE ", "(P.APELLIDO + ' ' + P.NOMBRE)", "CODINGRESO", _
            "NUMINGRESO", "Buscar Ingreso", "C.CODEMPRESA =", "", "", "", "", "", "", "", "", "", "", "")
            If Not Campo_clave_tablas = "0" Then
                TextBox3.Text = Campo_numero_tablas
            End If
            e.Handled = True
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged

    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub
End Class
End Namespace
