' Collects a member-number range, a rank range, a month, a movement date, a year and a process
' number, then asks objAporte how many contributions match and, after the user confirms, inserts
' them under that process number. Load fills the form in a fixed order and defaults the month and
' year to today. Leaving the year field overwrites the process number with the last stored number
' plus one. A click on Generar runs Validaciones, counts again, shows the count, asks Yes/No and
' only then calls Generar. Enter and the arrow keys walk a fixed focus chain: TextBox1, TextBox2,
' TextBox6, Fecha3, TextBox7, TextBox5, TextBox3, TextBox4, cmdGenerar.
Namespace Prestamos
''' <summary>
''' Form that counts and records membership contributions for a member range, a rank range, a month,
''' a movement date, a year and a process number. Its window state and gradient colours are kept in
''' ElriVo.xml.
''' </summary>
Public Class Aporte
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Colour names saved by _Closing under the keys "&lt;form Name&gt;Color1" and "&lt;form
    ''' Name&gt;Color2". They hold Nothing until a picker raises ColorChanged.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Data object used for counting (CantidadAportes), inserting (Insertar) and numbering
    ''' (UltimoNumero). The count call and the insert call take the same ten arguments in the same
    ''' order.
    ''' </summary>
    Dim objAporte As New SentAporte.Aporte
    Shadows CargarDatos As Boolean = True
    ''' <summary>
    ''' Used only for the duplicate process-number check in Generar. The Validated handlers call
    ''' funcion instead.
    ''' </summary>
    Dim sentFuncion As New Funcion.Funcion
    Dim canDecimales As Integer

    ''' <summary>
    ''' Both colour pickers share this handler. Color1 and Color2 are assigned only here, and
    ''' _Closing writes them back to ElriVo.xml.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        ' OnPaintBackground reads the pickers directly, so the repaint does not depend on Color1
        ' and Color2 being set first.
        Me.Refresh()
        ' Color.Name is the text Configuraciones later hands back to Color.FromName.
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub
    ''' <summary>
    ''' Paints the whole client area with a diagonal gradient from the top-left picker's colour to
    ''' the bottom-right picker's colour, instead of a plain background.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim Brush As System.Drawing.Brush

        ' A LinearGradientBrush cannot be built on a zero-width or zero-height rectangle, which
        ' happens when the form is minimized. The empty Catch then skips painting for that pass.
        Try
            Brush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(Brush, Me.ClientRectangle)
        Catch
        Finally
            ' Brush stays Nothing if the constructor threw, so the check keeps Finally from
            ' failing while it disposes.
            If Not (Brush Is Nothing) Then Brush.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' A gradient depends on the whole rectangle, so the entire form is repainted to stretch the
    ''' gradient over the new size.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Reads ElriVo.xml from the executable's folder. A missing file, or a missing
    ''' configuration/Usuario element, raises an exception here.
    ''' </summary>
    Private Sub Configuraciones()
        Dim ArchivoConfiguracion As System.IO.FileInfo
        Dim Directorio As String = Reflection.Assembly.GetExecutingAssembly().Location
        Dim Root As System.Xml.XmlNode
        Dim RootEnum As System.Collections.IEnumerator

        ' The assembly location is a file path. Only its folder is kept, so ElriVo.xml is looked
        ' for next to the executable.
        Directorio = System.IO.Path.GetDirectoryName(Directorio)

        ' Ruta del archivo de configuración
        ArchivoConfiguracion = New System.IO.FileInfo(Directorio & "\ElriVo.xml")

        Dim _Xml As New System.Xml.XmlDocument()
        ' Cargar el Archivo XML
        _Xml.Load(ArchivoConfiguracion.FullName)

        ' Every child of Usuario is visited. Only "add" elements are used, and each one must carry
        ' both a key and a value attribute, because GetNamedItem returns Nothing for a missing
        ' attribute and reading .Value then throws.
        RootEnum = _Xml("configuration")("Usuario").GetEnumerator

        While (RootEnum.MoveNext)

            Root = RootEnum.Current

            If Root.Name = "add" Then
                ' The key equal to the form's Name holds the window state. "1" maximizes the form
                ' and any other value, for example "0", restores it to Normal.
                If Root.Attributes.GetNamedItem("key").Value = Me.Name.ToString() Then
                    If Root.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                ' Color keys are matched by suffix on the form Name, so several forms can share
                ' one Usuario section without clashing.
                If Root.Attributes.GetNamedItem("key").Value = Me.Name.ToString() & "Color1" Then
                    Me.TopLeftColor.Color = System.Drawing.Color.FromName(Root.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If Root.Attributes.GetNamedItem("key").Value = Me.Name.ToString() & "Color2" Then
                    Me.BottomRightColor.Color = System.Drawing.Color.FromName(Root.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        End While

    End Sub

    ''' <summary>
    ''' Reloads the file from disk rather than keeping the document read at load. Only the three
    ''' "add" entries keyed to this form are changed, other entries are left as read, and the whole
    ''' document is saved back. Keys that are absent are not created.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim ArchivoConfiguracion As System.IO.FileInfo
        Dim Directorio As String = Reflection.Assembly.GetExecutingAssembly().Location
        Dim Root As System.Xml.XmlNode
        Dim RootEnum As System.Collections.IEnumerator

        Directorio = System.IO.Path.GetDirectoryName(Directorio)

        ' Ruta del archivo de configuración
        ArchivoConfiguracion = New System.IO.FileInfo(Directorio & "\ElriVo.xml")

        Dim _Xml As New System.Xml.XmlDocument()
        ' Cargar el Archivo XML
        _Xml.Load(ArchivoConfiguracion.FullName)

        RootEnum = _Xml("configuration")("Usuario").GetEnumerator

        While (RootEnum.MoveNext)

            Root = RootEnum.Current

            If Root.Name = "add" Then
                If Root.Attributes.GetNamedItem("key").Value = Me.Name.ToString() Then
                    ' Maximized is stored as "1". Normal and Minimized are both stored as "0", so
                    ' a minimized form opens Normal the next time.
                    If Me.WindowState = FormWindowState.Maximized Then
                        Root.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        Root.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If Root.Attributes.GetNamedItem("key").Value = Me.Name.ToString() & "Color1" Then
                    ' Color1 and Color2 are written exactly as ColorChanged left them.
                    Root.Attributes.GetNamedItem("value").Value = Color1
                End If
                If Root.Attributes.GetNamedItem("key").Value = Me.Name.ToString() & "Color2" Then
                    Root.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        End While

        ' Guardar
        _Xml.Save(ArchivoConfiguracion.FullName)

    End Sub
    ''' <summary>
    ''' Closes the form on Escape, ASCII 27. It is wired to the form's KeyPress by AddHandler in
    ''' Texto, not by a Handles clause.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Empties the member range, the rank range, the process number, the month and the year, clears
    ''' the four description labels and resets the date. Load sets the month and year after calling
    ''' this, so swapping those steps would leave both fields blank.
    ''' </summary>
    Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        Label15.Text = ""
        Label16.Text = ""
        Label17.Text = ""
        Label18.Text = ""
        Fecha3.ResetText()
        TextBox6.Text = ""
        TextBox7.Text = ""

        TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' The "&amp;Generar" caption set here is also the value Generar compares against before
    ''' inserting. Changing the text in only one place would stop inserts silently.
    ''' </summary>
    Sub Texto()
        cmdGenerar.Text = "&Generar"
        Tool.SetToolTip(cmdGenerar, "Genera el Aporte")

        AddHandler Me.KeyPress, AddressOf Salir

    End Sub
    ''' <summary>
    ''' Order matters here. Texto sets the caption Generar depends on and attaches Salir, Limpiar
    ''' clears the fields, and Configuraciones then applies the saved window state and colours.
    ''' </summary>
    Private Sub Aporte_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Texto()
        Limpiar()
        AsignarEventos(Me)
        Configuraciones()

        Label9.Font = New Font("Algerian", 27, FontStyle.Bold)

        ' Year and Month are integers converted to text, so March becomes "3" with no leading
        ' zero. This is the same form a user would type.
        TextBox7.Text = Date.Now.Year
        TextBox6.Text = Date.Now.Month

    End Sub
    ''' <summary>
    ''' Rejects a blank process number, month or year, moving focus to the first blank one in that
    ''' order. The range and month-value checks are left to Validaciones, which the caller has
    ''' already run.
    ''' </summary>
    Private Sub Generar()
        If TextBox5.Text.Trim = "" Then
            Mensaje("Ingrese un código", Nothing)
            TextBox5.Focus()
            Exit Sub
        End If
        If TextBox6.Text.Trim = "" Then
            Mensaje("Ingrese el Mes", Nothing)
            TextBox6.Focus()
            Exit Sub
        End If
        If TextBox7.Text.Trim = "" Then
            Mensaje("Ingrese el año de Proceso", Nothing)
            TextBox7.Focus()
            Exit Sub
        End If

        ' Inserting only happens while the caption is "&Generar". The process number is first
        ' looked up in APORTE through Validar_Tabla for the current company, and a count above
        ' zero means the number is taken, so nothing is inserted.
        If cmdGenerar.Text = "&Generar" Then
            'Verificar si existe el codigo
            If sentFuncion.Validar_Tabla("CODAPORTE", "APORTE", "NUMAPORTE", TextBox5.Text, EmpCodigo) > 0 Then
                Mensaje("Verifique... Codigo ya Existe", Nothing)
                TextBox5.Focus()
                Exit Sub
            End If
            ' Argument order is: member from, member to, month, date string, year, process number,
            ' rank from, rank to, user, company. A True result means the insert succeeded.
            If objAporte.Insertar(TextBox1.Text, TextBox2.Text, TextBox6.Text, Fecha3.FechaCadena, TextBox7.Text, TextBox5.Text, TextBox3.Text, TextBox4.Text, UsuCodigo, EmpCodigo) Then
                Mensaje("Registro Genero Correctamente", Nothing)
            Else
                Mensaje("El registro no se ha Generado", Nothing)
                ' Leaving here skips only the re-enable line below. cmdGenerar_Click enables the
                ' button again after the call returns.
                Exit Sub
            End If
        End If

        ' cmdGenerar was disabled before this call. The caller enables it again after every
        ' return, including the early Exit Sub paths.
        cmdGenerar.Enabled = True
    End Sub

    ''' <summary>
    ''' Enter moves to TextBox2. An asterisk opens the member lookup over PRESTAMOCLIENTE and reads
    ''' the choice from the shared Campo_*_tablas values, where "0" in the key means nothing was
    ''' picked and the box is left as it was. The internal key goes to Tag, the visible number to
    ''' Text and the name to Label15. Marking the event handled keeps the asterisk out of the box.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If KeyAscii = 13 Then TextBox2.Focus()

        If KeyAscii = 42 Then ' asterisco
            Buscar_Tabla("PRESTAMOCLIENTE", "RTRIM(APELLIDO)+ ', '+ RTRIM(NOMBRE)", "CODCLIENTE", "NUMCLIENTE", "Buscar Socio", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> "0" Then
                TextBox1.Tag = Campo_clave_tablas
                TextBox1.Text = Campo_numero_tablas
                Label15.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If KeyAscii = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Same lookup as TextBox1, but Enter jumps to the month. The rank fields are reached later,
    ''' after the process number.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If KeyAscii = 13 Then TextBox6.Focus()

        If KeyAscii = 42 Then ' asterisco
            Buscar_Tabla("PRESTAMOCLIENTE", "RTRIM(APELLIDO)+ ', '+ RTRIM(NOMBRE)", "CODCLIENTE", "NUMCLIENTE", "Buscar Socio", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> "0" Then
                TextBox2.Tag = Campo_clave_tablas
                TextBox2.Text = Campo_numero_tablas
                Label16.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If KeyAscii = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Same pattern over CARGO, showing DESCARGO. The chosen rank's key goes to Tag, its number to
    ''' Text and its description to Label17.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If KeyAscii = 13 Then TextBox4.Focus()

        If KeyAscii = 42 Then ' asterisco
            Buscar_Tabla("CARGO", "DESCARGO", "CODCARGO", "NUMCARGO", "Buscar Cargo", "", "", "", "", "", "", "", "", "", "", "", "")

            If Campo_clave_tablas <> "0" Then
                TextBox3.Tag = Campo_clave_tablas
                TextBox3.Text = Campo_numero_tablas
                Label17.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If KeyAscii = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Enter moves to the button, so a rank lookup followed by Enter is ready to generate.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If KeyAscii = 13 Then cmdGenerar.Focus()

        If KeyAscii = 42 Then ' asterisco
            Buscar_Tabla("CARGO", "DESCARGO", "CODCARGO", "NUMCARGO", "Buscar Cargo", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> "0" Then
                TextBox4.Tag = Campo_clave_tablas
                TextBox4.Text = Campo_numero_tablas
                Label18.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If KeyAscii = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Up and Down mirror the Enter chain. Up from the first field wraps around to the button.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                cmdGenerar.Focus()
            Case Keys.Down

                TextBox2.Focus()
        End Select

    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode

            Case Keys.Up
                TextBox1.Focus()
            Case Keys.Down
                TextBox6.Focus()
        End Select

    End Sub

    ''' <summary>
    ''' The rank fields come after the process number in the chain, so Up here returns to TextBox5
    ''' and not to TextBox2.
    ''' </summary>
    Private Sub TextBox3_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown

        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()
            Case Keys.Down
                TextBox4.Focus()
        End Select


    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown

        Select Case e.KeyCode

            Case Keys.Up
                TextBox3.Focus()
            Case Keys.Down
                cmdGenerar.Focus()
        End Select

    End Sub

    ''' <summary>
    ''' Tag is re-read from the typed number every time the box is validated, so it follows typed
    ''' text as well as lookups. Doubling each apostrophe keeps a typed quote inside the SQL string
    ''' literal.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        TextBox1.Tag = funcion.ExecuteScalar("select isnull(CODCLIENTE, 0) from PRESTAMOCLIENTE where NUMCLIENTE = '" & Replace(TextBox1.Text.Trim, "'", "''") & "'")
        Mensaje(funcion.descripcion_rango(TextBox1, Label15, "NUMCLIENTE", "PRESTAMOCLIENTE", "RTRIM(APELLIDO)+ ', '+ RTRIM(NOMBRE)", EmpCodigo), Nothing)
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(funcion.descripcion_rango(TextBox2, Label16, "NUMCLIENTE", "PRESTAMOCLIENTE", "RTRIM(APELLIDO)+ ', '+ RTRIM(NOMBRE)", EmpCodigo), Nothing)
        TextBox2.Tag = funcion.ExecuteScalar("select isnull(CODCLIENTE, 0) from PRESTAMOCLIENTE where NUMCLIENTE = '" & Replace(TextBox2.Text.Trim, "'", "''") & "'")
    End Sub

    ''' <summary>
    ''' Only the label is refreshed here. Tag for the rank fields is set only through the asterisk
    ''' lookup.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Mensaje(funcion.descripcion_rango(TextBox3, Label17, "NUMCARGO", "CARGO", "DESCARGO", EmpCodigo), Nothing)
    End Sub

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        Mensaje(funcion.descripcion_rango(TextBox4, Label18, "NUMCARGO", "CARGO", "DESCARGO", EmpCodigo), Nothing)
    End Sub

    ''' <summary>
    ''' Validaciones already counts and rejects a zero result, so the count here is a second query
    ''' with the same arguments. Its value is what the user is shown before confirming.
    ''' </summary>
    Private Sub cmdGenerar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGenerar.Click
        If Validaciones() Then
            Dim Cant As Integer = 0
            Cant = CInt(objAporte.CantidadAportes(TextBox1.Text, TextBox2.Text, TextBox6.Text, Fecha3.FechaCadena, TextBox7.Text, TextBox5.Text, TextBox3.Text, TextBox4.Text, UsuCodigo, EmpCodigo))
            If Cant = 0 Then
                MsgBox("No Existen aportes a procesar...!!!", MsgBoxStyle.Critical, "Aportes")
            Else
                MsgBox("Se procesaran:  " & CStr(Cant) & " aportes ", MsgBoxStyle.Information, "Aportes")
                ' A style of 36 is YesNo (4) plus Question (32), so only Yes or No can come back.
                Select Case MsgBox("¿Desea generar los aportes?", 36, "Ingreso")
                    Case MsgBoxResult.Yes
                        ' Disabling the button blocks a second click while the inserts run.
                        cmdGenerar.Enabled = False
                        Generar()
                        cmdGenerar.Enabled = True
                    Case MsgBoxResult.No
                        cmdSalir.Focus()
                        cmdGenerar.Enabled = True
                End Select
            End If
        End If

    End Sub

    ''' <summary>
    ''' Close raises _Closing, so the window state and colours are saved after the fields are
    ''' cleared.
    ''' </summary>
    Private Sub cmdSALIR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
        Limpiar()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Each range is checked only when both of its ends are filled, so a single blank end passes.
    ''' For example, member "5" to "3" fails with focus on the to field, while "3" to blank passes.
    ''' </summary>
    Public Function Validaciones() As Boolean

        If TextBox1.Text.Trim.Length <> 0 And TextBox2.Text.Trim.Length <> 0 Then
            ' Compares the codes as numbers, so "9" to "10" is accepted, where a text comparison
            ' would reject it. Non-numeric codes are rejected before CDec runs.
            If Not IsNumeric(TextBox1.Text) Or Not IsNumeric(TextBox2.Text) Then
                Mensaje("El Desde y el Hasta deben ser numéricos. Favor Verifique....", Nothing)
                TextBox1.Focus()
                Return False
            End If
            If CDec(TextBox1.Text) > CDec(TextBox2.Text) Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....", Nothing)
                TextBox2.Focus()
                Return False
            End If
        End If

        ' Same numeric and order rules for the rank range. On an order failure the focus goes to
        ' the rank to field.
        If TextBox3.Text.Trim.Length <> 0 And TextBox4.Text.Trim.Length <> 0 Then
            If Not IsNumeric(TextBox3.Text) Or Not IsNumeric(TextBox4.Text) Then
                Mensaje("El Desde y el Hasta deben ser numéricos. Favor Verifique....", Nothing)
                TextBox3.Focus()
                Return False
            End If
            If CDec(TextBox3.Text) > CDec(TextBox4.Text) Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....", Nothing)
                TextBox4.Focus()
                Return False
            End If
        End If
        ' Both "0" and anything from "13" up are rejected with the same message. A blank month is
        ' not checked here and is caught later by Generar.
        If TextBox6.Text.Trim.Length <> 0 Then
            If CDbl(TextBox6.Text) >= 13 Or CDbl(TextBox6.Text) = 0 Then
                Mensaje("El Mes no puede ser mayor a 12", Nothing)
                TextBox6.Focus()
                Return False
            End If
        End If

        ' A zero count fails validation, so each call to Validaciones queries the database once
        ' even when every field is valid.
        Dim Cant As Integer = 0
        Cant = CInt(objAporte.CantidadAportes(TextBox1.Text, TextBox2.Text, TextBox6.Text, Fecha3.FechaCadena, TextBox7.Text, TextBox5.Text, TextBox3.Text, TextBox4.Text, UsuCodigo, EmpCodigo))
        If Cant = 0 Then
            MsgBox("No Existen aportes a procesar para estos rangos...!!!", MsgBoxStyle.Critical, "Aportes")
            Return False
        End If


        Return True
    End Function

    ''' <summary>
    ''' Enter moves to the year. An asterisk shows the date control's own Mensaje text, which its
    ''' comment describes as the last date entered.
    ''' </summary>
    Private Sub Fecha3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If KeyAscii = 13 Then TextBox7.Focus()

        If KeyAscii = 42 Then
            ' Escribir Mensaje de la ultima Fecha ingresada
            Mensaje(Fecha3.Mensaje, Nothing)
        End If

    End Sub

    Private Sub Fecha3_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox6.Focus()
            Case Keys.Down
                TextBox7.Focus()
        End Select

    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox7.Focus()
            Case Keys.Down
                TextBox3.Focus()
        End Select

    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub


    ''' <summary>
    ''' Any key whose character is not in StringCadena is dropped by marking it handled. Enter
    ''' therefore moves to TextBox3 only if Chr(13) is itself in StringCadena.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TextBox3.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Passes the button, this box, TextBox2 and the APORTE column names to
    ''' funcion.crear_validated_codigo and shows whatever message it returns.
    ''' </summary>
    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        Mensaje(funcion.crear_validated_codigo(cmdGenerar, TextBox5, TextBox2, "CODAPORTE", "APORTE", "NUMAPORTE", EmpCodigo), Nothing)

    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub

    Private Sub Fecha3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha3.TextChanged

    End Sub

    Private Sub TextBox5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged


    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub TextBox6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged

    End Sub

    Private Sub TextBox6_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
            Case Keys.Down
                Fecha3.Focus()
        End Select

    End Sub

    Private Sub TextBox7_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox7.TextChanged

    End Sub

    Private Sub TextBox7_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha3.Focus()
            Case Keys.Down
                TextBox5.Focus()
        End Select

    End Sub

    ''' <summary>
    ''' Same character filter as the process number. Enter moves on to the date.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then Fecha3.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Same character filter. Enter moves to the process number, which TextBox7_Validated fills in
    ''' as focus leaves this box.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TextBox5.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub Label9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label9.Click

    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged

    End Sub

    ''' <summary>
    ''' Runs each time the year box is validated, overwriting whatever process number was typed. Val
    ''' returns 0 for an empty or non-numeric result, so the first number becomes 1, and a stored
    ''' "41" becomes 42. The year is not passed, so the number does not depend on it.
    ''' </summary>
    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated

        Dim _numero As String = objAporte.UltimoNumero(EmpCodigo)
        TextBox5.Text = Val(_numero) + 1
        TextBox5.Focus()
    End Sub

End Class
End Namespace
