' Records an event charge for a range of loan clients. Two client numbers give a from/to range,
' then a code, an event, an amount and a date are entered and passed to SentEvento.Evento, which
' inserts or deletes the record. On load the form sets the button caption, clears the fields,
' attaches the Escape handler and restores its window state and gradient colours from ElriVo.xml.
' On closing it writes those same entries back, so both steps need the file to already hold the
' add keys. Enter and the Up/Down arrows move focus between fields, and an asterisk in a client or
' event box opens a lookup whose result comes back through the shared Campo_*_tablas values.
Option Strict Off
Option Explicit On
Namespace Prestamos
Public Class Evento
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Colour names captured whenever either picker changes; _Closing writes them under the Name +
    ''' "Color1" and Name + "Color2" keys.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String
    ''' <summary>
    ''' Data access for event records: Generar calls Insertar, TextBox2_Validated calls UltimoNumero
    ''' and Eliminar calls Eliminar.
    ''' </summary>
    Dim sentEvento As New SentEvento.Evento
    Dim CargarDatos As Boolean = True
    Dim sentFuncion As New Funcion.Funcion
    Dim canDecimales As Integer

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Refresh repaints the gradient with the new colours. Color.Name gives the known name for
    ''' named colours and a hex ARGB string for others, and that string is what gets saved to the
    ''' XML.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Paints a gradient from TopLeftColor at the top-left corner to BottomRightColor at the
    ''' bottom-right in place of the default background. The base method is not called, so nothing
    ''' is painted underneath first.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim brush As System.Drawing.Brush
        Try
            ' LinearGradientBrush throws for an empty rectangle, such as a zero-height client area
            ' while the form is minimised. The empty Catch skips painting in that case.
            brush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(brush, Me.ClientRectangle)
        Catch
        Finally
            ' brush stays Nothing when the constructor throws, so it is disposed only if it was
            ' created.
            If Not brush Is Nothing Then brush.Dispose()
        End Try
    End Sub

    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' By default a resize repaints only part of the form, but the gradient depends on the full
        ' client size, so the whole form is repainted.
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml beside the executing assembly. It walks the add entries under
    ''' configuration/Usuario and matches them by this form's Name: the bare Name gives the window
    ''' state ("1" maximizes, anything else is Normal), and Name + "Color1" / "Color2" give the
    ''' gradient colours. A missing file, a missing Usuario element or an add without key or value
    ''' throws here.
    ''' </summary>
    Private Sub Configuraciones()
        Dim MiEnsamblado As System.Reflection.Assembly
        Dim MiArchivo As System.IO.FileInfo
        Dim AppEntrada As String
        MiEnsamblado = System.Reflection.Assembly.GetExecutingAssembly
        AppEntrada = MiEnsamblado.Location
        Dim MiRuta As String = AppEntrada
        MiRuta = System.IO.Path.GetDirectoryName(AppEntrada)
        MiArchivo = New System.IO.FileInfo(MiRuta & "\ElriVo.xml")
        Dim documentoXml As New System.Xml.XmlDocument()
        ' With no resolver, external DTDs or entities named in the file are not fetched while
        ' loading.
        documentoXml.XmlResolver = Nothing
        documentoXml.Load(MiArchivo.FullName)
        Dim nodo As System.Xml.XmlNode
        ' The three key checks are independent of each other, so if a key appears twice, the later
        ' entry wins.
        For Each nodo In documentoXml("configuration")("Usuario").ChildNodes
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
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
    ''' Mirrors Configuraciones: it updates the value of each existing add entry for this form and
    ''' then saves the file. Missing entries are not created. A minimised form is stored as "0", the
    ''' same as Normal. As with loading, a missing file or Usuario element throws, and here that
    ''' happens while the form is closing.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim MiEnsamblado As System.Reflection.Assembly
        Dim MiArchivo As System.IO.FileInfo
        Dim AppEntrada As String
        MiEnsamblado = System.Reflection.Assembly.GetExecutingAssembly
        AppEntrada = MiEnsamblado.Location
        Dim MiRuta As String = AppEntrada
        MiRuta = System.IO.Path.GetDirectoryName(AppEntrada)
        MiArchivo = New System.IO.FileInfo(MiRuta & "\ElriVo.xml")
        Dim documentoXml As New System.Xml.XmlDocument()
        documentoXml.XmlResolver = Nothing
        documentoXml.Load(MiArchivo.FullName)
        Dim nodo As System.Xml.XmlNode
        For Each nodo In documentoXml("configuration")("Usuario").ChildNodes
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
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
        ' Save rewrites the whole file, including entries for other forms that were loaded and
        ' left unchanged.
        documentoXml.Save(MiArchivo.FullName)
    End Sub
    ''' <summary>
    ''' Not bound with Handles; Texto attaches it to the form's KeyPress. Character 27 is Escape.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Empties the inputs and description labels and puts focus on TextBox1, the top of the Up/Down
    ''' chain.
    ''' </summary>
    Public Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox5.Text = ""
        Label15.Text = ""
        Label16.Text = ""
        Label3.Text = ""
        Fecha3.ResetText()
        TextBox6.Text = ""
        TextBox7.Text = ""
        TextBox1.Focus()
    End Sub
    Public Sub Texto()
        ' Generar inserts only while the button shows exactly this caption, so changing this text
        ' turns insertion off.
        cmdGenerar.Text = "&Generar"
        Tool.SetToolTip(cmdGenerar, "Genera el Eventos")
        ' Each call adds one more handler, so Texto should run only once, as it does from Load.
        AddHandler KeyPress, AddressOf Salir
    End Sub
    Private Sub Aporte_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Texto runs first so the Escape handler and the caption are in place. Configuraciones
        ' runs after the fields are cleared, and if ElriVo.xml cannot be read it throws and the
        ' load stops.
        Texto()
        Limpiar()
        AsignarEventos(Me)
        Configuraciones()
        Label9.Font = New System.Drawing.Font("Algerian", 27, FontStyle.Bold)
    End Sub
    ''' <summary>
    ''' Checks the required fields in the order code, amount, event. The first empty one gets a
    ''' message and focus, and nothing is saved. The client range is not required here; Validaciones
    ''' checks it only when both boxes are filled.
    ''' </summary>
    Private Sub Generar()
        If TextBox5.Text.Trim = "" Then
            Mensaje("Ingrese un código")
            TextBox5.Focus()
            Exit Sub
        End If
        If TextBox6.Text.Trim = "" Then
            Mensaje("Ingrese el Importe")
            TextBox6.Focus()
            Exit Sub
        End If
        If TextBox7.Text.Trim = "" Then
            Mensaje("Ingrese un Evento")
            TextBox7.Focus()
            Exit Sub
        End If

        If cmdGenerar.Text = "&Generar" Then

            ' The client numbers are sent as typed text, the event as the key that the lookup or
            ' validation left in TextBox7.Tag, and the date as Fecha3's string form. The fields
            ' are not cleared after a successful insert.
            If sentEvento.Insertar(TextBox1.Text, TextBox2.Text, TextBox5.Text, TextBox7.Tag, TextBox6.Text, Fecha3.FechaCadena, UsuCodigo, EmpCodigo) Then
                Mensaje("Registro Genero Correctamente")
            Else
                Mensaje("El registro no se ha Generado")
            End If
        End If



    End Sub
    ''' <summary>
    ''' Enter moves to the "to" client box. An asterisk (42) opens the client lookup, which lists
    ''' surname, name. If the returned key is not "0", Tag gets the key, Text the client number and
    ''' Label15 the name. Marking the key handled keeps the asterisk out of the box.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TextBox2.Focus()
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("PRESTAMOCLIENTE", "RTRIM(APELLIDO)+ ', '+ RTRIM(NOMBRE)", "CODCLIENTE", "NUMCLIENTE", "Buscar Socio", "", "", "", "", "", "", "", "", "", "", "", "")

            If Campo_clave_tablas <> "0" Then
                TextBox1.Tag = Campo_clave_tablas
                TextBox1.Text = Campo_numero_tablas
                Label15.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' Works like TextBox1_KeyPress for the "to" client, except that Enter moves to the code box
    ''' and the name goes to Label16.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TextBox5.Focus()
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("PRESTAMOCLIENTE", "RTRIM(APELLIDO)+ ', '+ RTRIM(NOMBRE)", "CODCLIENTE", "NUMCLIENTE", "Buscar Socio", "", "", "", "", "", "", "", "", "", "", "", "")

            If Campo_clave_tablas <> "0" Then
                TextBox2.Tag = Campo_clave_tablas
                TextBox2.Text = Campo_numero_tablas
                Label16.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Up/Down order of the fields is TextBox1, TextBox2, TextBox5, TextBox7, TextBox6, Fecha3,
    ''' cmdGenerar. Up from TextBox1 wraps to cmdGenerar.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                cmdGenerar.Focus()
            Case Keys.Down
                TextBox2.Focus()
        End Select
    End Sub
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
            Case Keys.Down
                TextBox5.Focus()
        End Select
    End Sub
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        ' Label15 is passed to descripcion_rango along with the number column, the table and the
        ' description expression, and the text it returns is shown through Mensaje. The Tag then
        ' receives the client key looked up by number, with single quotes doubled so they stay
        ' inside the SQL string literal.
        Mensaje(funcion.descripcion_rango(TextBox1, Label15, "NUMCLIENTE", "PRESTAMOCLIENTE", "RTRIM(APELLIDO)+ ', '+ RTRIM(NOMBRE)", EmpCodigo))
        TextBox1.Tag = funcion.ExecuteScalar("SELECT CODCLIENTE FROM PRESTAMOCLIENTE WHERE NUMCLIENTE = '" & Replace(TextBox1.Text.Trim, "'", "''") & "' ")
    End Sub

    ''' <summary>
    ''' Does the same lookup as TextBox1_Validated and then proposes the next code. If UltimoNumero
    ''' returns "41", Val gives 41 and TextBox5 shows 42. An empty or non-numeric result gives Val
    ''' 0, so the code becomes 1. Any code already typed is overwritten each time this box is
    ''' validated.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Dim MasNumero As String
        TextBox2.Tag = funcion.ExecuteScalar("SELECT CODCLIENTE FROM PRESTAMOCLIENTE WHERE NUMCLIENTE = '" & Replace(TextBox2.Text.Trim, "'", "''") & "' ")
        Mensaje(funcion.descripcion_rango(TextBox2, Label16, "NUMCLIENTE", "PRESTAMOCLIENTE", "RTRIM(APELLIDO)+ ', '+ RTRIM(NOMBRE)", EmpCodigo))
        MasNumero = sentEvento.UltimoNumero(EmpCodigo)
        TextBox5.Text = Val(MasNumero) + 1
        TextBox5.Focus()
    End Sub

    Private Sub cmdGenerar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGenerar.Click
        ' The range check runs before Generar's required-field checks.
        If Validaciones() Then

            Generar()
        End If
    End Sub

    Private Sub cmdSALIR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
        Me.Close()

    End Sub
    ''' <summary>
    ''' Runs only when both client boxes are filled, and compares them as decimals, so 9 to 10
    ''' passes even though a text comparison would reject it. From 15 to 8 fails and puts focus on
    ''' TextBox2; equal numbers pass.
    ''' </summary>
    Public Function Validaciones() As Boolean
        If TextBox1.Text.Trim.Length <> 0 And TextBox2.Text.Trim.Length <> 0 Then
            If CDec(TextBox1.Text) > CDec(TextBox2.Text) Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                TextBox2.Focus()
                Return False
            End If
        End If
        Return True
    End Function

    Private Sub Fecha3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            cmdGenerar.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(Fecha3.Mensaje)
        End If

    End Sub

    Private Sub Fecha3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox6.Focus()
            Case Keys.Down
                cmdGenerar.Focus()
        End Select
    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
            Case Keys.Down
                TextBox7.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Any character not found in StringCadena is zeroed and discarded. Enter is tested only in the
    ''' Else branch, so it moves focus to the event box only when StringCadena contains character
    ''' 13.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox7.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
    End Sub

    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox7.Focus()
            Case Keys.Down
                Fecha3.Focus()
        End Select
    End Sub

    Private Sub TextBox7_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox7.TextChanged
    End Sub

    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()
            Case Keys.Down
                TextBox6.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Uses the same filter as TextBox5_KeyPress; Enter, if StringCadena allows it, moves focus to
    ''' the date.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha3.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Asterisk opens the EVENTOSOCIAL lookup. A selection puts the key in Tag, the event number in
    ''' Text and the description in Label3.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TextBox6.Focus()
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("EVENTOSOCIAL", "DESEVENTO", "CODEVENTO", "NUMEVENTO", "Buscar Evento Social", "", "", "", "", "", "", "", "", "", "", "", "")

            If Campo_clave_tablas <> "0" Then
                TextBox7.Tag = Campo_clave_tablas
                TextBox7.Text = Campo_numero_tablas
                Label3.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        ' The Tag is set after the description, from a lookup by event number with quotes doubled,
        ' and it is the value Generar sends as the event.
        Mensaje(funcion.descripcion_rango(TextBox7, Label3, "NUMEVENTO", "EVENTOSOCIAL", "DESEVENTO", EmpCodigo))
        TextBox7.Tag = funcion.ExecuteScalar("SELECT CODEVENTO FROM EVENTOSOCIAL WHERE NUMEVENTO = '" & Replace(TextBox7.Text, "'", "''") & "' ")
    End Sub

    ''' <summary>
    ''' Does nothing when the code is empty, zero or not numeric, because Val returns 0 for all of
    ''' these. The delete goes ahead only if the confirmation dialog returns Yes.
    ''' </summary>
    Private Sub Eliminar()
        If Val(TextBox5.Text) = 0 Then
            Exit Sub
        End If
        Dim frmConfirmar As New frmMensaje
        frmConfirmar.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
        frmConfirmar.ShowDialog()
        If frmConfirmar.DialogResult = Windows.Forms.DialogResult.Yes Then
            ' This call passes the clients as the keys held in their Tags and the event as its
            ' number text, while Insertar passes the client numbers and the event key. On success
            ' the form is cleared.
            If sentEvento.Eliminar(CLng(Val(TextBox5.Tag)), TextBox1.Tag, TextBox2.Tag, TextBox5.Text, TextBox7.Text, TextBox6.Text, Fecha3.FechaCadena, UsuCodigo, EmpCodigo) Then
                Limpiar()
                CargarDatos = True
                Mensaje("Registro Eliminado")
            Else
                Mensaje("Registro no fue Eliminado")
            End If
        End If


    End Sub

    ''' <summary>
    ''' The delete button calls Eliminar directly, without the range check that Generar goes
    ''' through.
    ''' </summary>
    Private Sub CmdBorrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBorrar.Click
        Eliminar()

    End Sub

    Private Sub TextBox5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged

    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

End Class
End Namespace
