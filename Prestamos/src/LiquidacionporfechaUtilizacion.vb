' Windows form that takes a date range and a range of supplier numbers, turns them into SQL filter
' fragments and opens a report of liquidations filtered by usage date in a separate viewer window.
' On load it sets captions, clears the inputs and restores the window state and gradient colours
' from ElriVo.xml, which _Closing writes back when the form closes. Keyboard handlers move focus
' among the two date fields and the two supplier boxes and open a supplier lookup on '*'.
' cmdMostrar_Click runs Validaciones, then ArmarCondicion fills the condicion and condicionProveed
' fields, and only then does infExtractoCuenta read them, so that order must be kept.
Namespace Prestamos
Public Class LiquidacionporfechaUtilizacion

    ''' <summary>
    ''' tipo is passed to the report query in infExtractoCuenta; no code here assigns it, so it
    ''' keeps its default of 0.
    ''' </summary>
    Private i, tipo As Integer
    Private condicion, condicionProveed, orden As String
    Private canDecimales As Long
    ''' <summary>
    ''' Colour names are set only by ColorChanged and are written by _Closing to the Color1 and
    ''' Color2 keys, so they hold Nothing until a colour change fires.
    ''' </summary>
    Private Color1 As String
    Private Color2 As String

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region " Colores del formulario "
    ''' <summary>
    ''' Repaints so the gradient picks up the new colour and records both colour names for _Closing
    ''' to save. Color.Name gives the known-colour name for named colours, which Configuraciones
    ''' turns back into a colour with Color.FromName.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) _
    Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Fills the whole client area with a diagonal gradient from the top-left colour to the
    ''' bottom-right colour in place of the plain background. Any exception in the Try is swallowed,
    ''' such as the one LinearGradientBrush raises for a zero-width or zero-height rectangle, so a
    ''' paint error does not escape. Finally disposes the brush only if it was created.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim Brush As System.Drawing.Brush
        Try
            Brush = New System.Drawing.Drawing2D.LinearGradientBrush( _
            Me.ClientRectangle, _
            TopLeftColor.Color, _
            BottomRightColor.Color, _
            System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)

            e.Graphics.FillRectangle(Brush, Me.ClientRectangle)

        Catch
        Finally
            If Not Brush Is Nothing Then Brush.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' The gradient depends on ClientRectangle, so each resize forces a full repaint that stretches
    ''' it to the new size.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub
#End Region
#Region " Configuraciones "
    ''' <summary>
    ''' Reads ElriVo.xml from the assembly's folder. Load throws if the file is missing. Only add
    ''' nodes under configuration/Usuario are read. The key equal to the form Name selects the
    ''' window state ("1" means maximized), and the keys Name &amp; "Color1" and Name &amp; "Color2"
    ''' set the gradient colours.
    ''' </summary>
    Private Sub Configuraciones()

        Dim DirAct As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim Archivo As System.IO.FileInfo
        Dim Nodo As System.Xml.XmlNode
        Dim NombreO, wstr As String
        ' The file is looked up next to the running assembly, not in the current directory.
        wstr = DirAct.Location
        NombreO = wstr
        NombreO = System.IO.Path.GetDirectoryName(wstr)
        Archivo = New System.IO.FileInfo(NombreO + "\ElriVo.xml")
        Dim ArchivoXML As New System.Xml.XmlDocument
        ArchivoXML.Load(Archivo.FullName)
        ' Posiciono al nodo configuraciones
        ' Leo todos los elementos del nodo usuario
        For Each Nodo In ArchivoXML("configuration")("Usuario")
            If Nodo.Name = "add" Then
                If Nodo.Attributes.GetNamedItem("key").Value = Name.ToString Then
                    If Nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                ' Asigno los valores de los colores
                If Nodo.Attributes.GetNamedItem("key").Value = Name.ToString & "Color1" Then
                    ' Color.FromName does not throw on an unknown name; it returns a colour whose
                    ' ARGB value is zero.
                    TopLeftColor.Color = Color.FromName(Nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = Name.ToString & "Color2" Then
                    BottomRightColor.Color = Color.FromName(Nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Walks the same add nodes as Configuraciones and overwrites their values in place, writing
    ''' "1" or "0" for the window state and the stored colour names, then saves the file. Keys
    ''' missing from the file are not created, so only forms already listed keep their settings.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim DirAct As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim Archivo As System.IO.FileInfo
        Dim Nodo As System.Xml.XmlNode
        Dim NombreO, wstr As String
        wstr = DirAct.Location
        NombreO = wstr
        NombreO = System.IO.Path.GetDirectoryName(wstr)
        Archivo = New System.IO.FileInfo(NombreO + "\ElriVo.xml")
        Dim ArchivoXML As New System.Xml.XmlDocument
        ArchivoXML.Load(Archivo.FullName)
        ' Posiciono al nodo configuraciones
        ' Leo todos los elementos del nodo usuario
        For Each Nodo In ArchivoXML("configuration")("Usuario")
            If Nodo.Name = "add" Then
                If Nodo.Attributes.GetNamedItem("key").Value = Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        Nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        Nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                ' Salvo los colores de el ultimo form abierto
                If Nodo.Attributes.GetNamedItem("key").Value = Name.ToString & "Color1" Then
                    Nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = Name.ToString & "Color2" Then
                    Nodo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' The file is saved on every close, even when nothing changed.
        ArchivoXML.Save(Archivo.FullName)
    End Sub
#End Region
#Region " Salir "
    ''' <summary>
    ''' Attached to the form's KeyPress in Texto. Character code 27 is Escape, which closes the form
    ''' and so triggers _Closing.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 27 Then Me.Close()
    End Sub
#End Region
#Region " Limpiar "
    ''' <summary>
    ''' Returns the inputs to their starting state: both supplier boxes and their description labels
    ''' are empty, the dates are reset, title-on-every-page is checked and focus is on the first
    ''' date.
    ''' </summary>
    Private Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        Fecha1.ResetText()
        Fecha2.ResetText()
        Label6.Text = ""
        Label7.Text = ""
        FlatCheckBox1.Checked = True
        Fecha1.Focus()
    End Sub
#End Region
#Region " Texto del Formulario "
    Private Sub Texto()
        Label4.Text = "Desde Fecha"
        Label5.Text = "Hasta Fecha"
        FlatCheckBox1.Text = "Título en Todas las Páginas"
        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "&Limpiar"

        Tool1.SetToolTip(cmdMostrar, "Muestra el Informe en Formato de Impresion")
        Tool1.SetToolTip(cmdLimpiar, "Limpia la pantalla")
        ' The handler is added here rather than with Handles, so each call to Texto makes Salir
        ' run once more per key.
        AddHandler Me.KeyPress, New System.Windows.Forms.KeyPressEventHandler(AddressOf Salir)
    End Sub
#End Region
#Region " Load "
    ''' <summary>
    ''' Configuraciones runs last among the setup calls, so the saved window state and colours are
    ''' the values that remain.
    ''' </summary>
    Private Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Texto()
        Limpiar()
        AsignarEventos(Me)
        Configuraciones()
        Label1.Font = New Font("Algerian", 27, FontStyle.Bold)
    End Sub
#End Region
#Region " Botones "
    ''' <summary>
    ''' Nothing happens when the first supplier box is empty, not even a message. Otherwise the
    ''' report opens only if Validaciones passes. ArmarCondicion must run before infExtractoCuenta
    ''' because infExtractoCuenta reads the condition fields that ArmarCondicion fills.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        If TextBox1.Text <> "" Then
            If Validaciones() = True Then
                ArmarCondicion()
                infExtractoCuenta()
            End If
        End If
    End Sub
    Private Sub cmdLimpiar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub
#End Region
#Region " Controles KeyPress "
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' 13 is Enter, which moves to the next field. 42 is '*', which passes the date control's
        ' Mensaje property to Mensaje.
        If KeyAscii = 13 Then Fecha2.Focus()
        If KeyAscii = 42 Then Mensaje((Fecha1.Mensaje), Nothing)
    End Sub
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then TextBox1.Focus()
        If KeyAscii = 42 Then Mensaje((Fecha2.Mensaje), Nothing)
    End Sub
#End Region
#Region " Controles KeyDown "
    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        ' Up from the first date jumps to cmdMostrar and Down goes to the second date. Handled
        ' stops the control from also treating the arrow key as its own.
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
#End Region
#Region " Controles Validated "
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje, Nothing)
    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje, Nothing)
        ' An empty upper date becomes today's short date when the field is left, so after Limpiar
        ' the range ends today once the user passes through Fecha2.
        If Fecha2.FechaCadena = "" Then
            Fecha2.Text = Now.ToShortDateString
        End If
    End Sub
#End Region
#Region " Validaciones "
    ''' <summary>
    ''' The checks run in order and stop at the first failure, each showing a message and focusing
    ''' the field at fault: dates out of order, then a reversed supplier range, then non-digit
    ''' supplier text. Example: TextBox1 "20" and TextBox2 "5" give Val 5 &lt; 20, which fails the
    ''' second check.
    ''' </summary>
    Function Validaciones() As Boolean
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Mensaje("La fecha debe ser mayor", Nothing)
                Fecha2.Focus()
                Return False
            End If
        End If
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            ' Val reads only the leading digits, so "12a" compares as 12 here. If this check
            ' passes, the digit check below still rejects that text.
            If Val(TextBox2.Text) < Val(TextBox1.Text) Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....", Nothing)
                TextBox2.Focus()
                Return False
            End If
        End If
        ' EsNumero accepts an empty string, so an empty TextBox2 passes and means there is no
        ' upper bound.
        If Not EsNumero(TextBox1.Text) Or Not EsNumero(TextBox2.Text) Then
            Mensaje("La Casa Comercial debe ser numerica. Favor Verifique....", Nothing)
            TextBox1.Focus()
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Accepts only the ASCII digits 0-9, with no sign, decimal point or spaces. For an empty
    ''' string the loop never runs and the function returns True.
    ''' </summary>
    Private Function EsNumero(ByVal texto As String) As Boolean
        For Each caracter As Char In texto
            If caracter < "0"c Or caracter > "9"c Then Return False
        Next
        Return True
    End Function
#End Region
#Region " Arma Condicion "
    ''' <summary>
    ''' Builds two SQL fragments, each starting with AND so they can follow an existing condition.
    ''' Either bound may be missing: for TextBox1 "5" and TextBox2 "" condicionProveed becomes "AND
    ''' CAST(P.NUMPROVEEDOR AS numeric) &gt;= 5 ". Both fields are cleared first, so an earlier run
    ''' leaves nothing behind.
    ''' </summary>
    Private Sub ArmarCondicion()
        condicion = ""
        condicionProveed = ""
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            condicionProveed = condicionProveed & "AND CAST(P.NUMPROVEEDOR AS numeric) >= " & TextBox1.Text & " AND CAST(P.NUMPROVEEDOR AS numeric) <= " & TextBox2.Text & " "
        End If
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length = 0 Then
            condicionProveed = condicionProveed & "AND CAST(P.NUMPROVEEDOR AS numeric) >= " & TextBox1.Text & " "
        End If
        If TextBox1.Text.Length = 0 And TextBox2.Text.Length <> 0 Then
            condicionProveed = condicionProveed & "AND CAST(P.NUMPROVEEDOR AS numeric) <= " & TextBox2.Text & " "
        End If
        ' The lower date starts at 00:00:00 and the upper at 23:59:59, so both end days are
        ' included whole. FechaCadena is pasted into the text as it is, so its format must be one
        ' the database reads as a date.
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion & " AND OT.FECHAUTILIZAR  >= CAST('" & _
                                   Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) AND OT.FECHAUTILIZAR <= CAST('" & _
                                   Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            condicion = condicion & " AND OT.FECHAUTILIZAR >= CAST('" & _
                                   Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion & " AND OT.FECHAUTILIZAR <= CAST('" & _
                                   Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If
    End Sub
#End Region
#Region " Informes "
    Private Sub infExtractoCuenta()
        Dim intTitulo As Byte
        ' intTitulo becomes 1 when the title should print on every page, otherwise 0.
        If FlatCheckBox1.Checked = True Then
            intTitulo = 1
        Else
            intTitulo = 0

        End If
        ' Each click builds a new viewer and a new report, so several report windows can be open
        ' at once. The raw supplier texts are passed along with the built conditions.
        Ver = New VerInformes
        reporte = New Reportes.InfLiquidacionporfechaUtilizacion
        reporte.SetDataSource(informe.infLiquidacionporfechadeutilizacion(Fecha1.FechaCadena, Fecha2.FechaCadena, intTitulo, condicion, condicionProveed, tipo, TextBox1.Text, TextBox2.Text))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub
#End Region

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        ' Label7 holds the description for TextBox1 and Label6 the one for TextBox2. The lookup is
        ' given the NUMPROVEEDOR column of PROVEEDOR, the trimmed APELLIDO and EmpCodigo as text.
        Mensaje(funcion.descripcion_rango(TextBox1, Label7, "NUMPROVEEDOR", "PROVEEDOR", "LTRIM(RTRIM(APELLIDO))", CStr(EmpCodigo)), Nothing)
    End Sub

    ''' <summary>
    ''' Up from the first supplier box jumps to cmdMostrar rather than back to Fecha2; Down goes to
    ''' TextBox2.
    ''' </summary>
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
    ''' Characters absent from StringCadena are dropped by setting KeyAscii to 0, which becomes
    ''' e.Handled below. Enter moves to TextBox2. '*' opens the supplier search, and if
    ''' Campo_clave_tablas is then nonzero it fills the box with the number, stores the key in Tag
    ''' and puts the description in Label7. The '*' itself is never typed.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TextBox2.Focus()
            If KeyAscii = 42 Then
                Buscar_Tabla("PROVEEDOR", "LTRIM(RTRIM(APELLIDO))", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Casa Comercial", "", "", "", "", "", "", "", "", "", "", "", "")
                If CDbl(Campo_clave_tablas) <> 0 Then
                    TextBox1.Tag = Campo_clave_tablas
                    TextBox1.Text = Campo_numero_tablas
                    Label7.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        ' Handled keeps the control from inserting the rejected or consumed character.
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(funcion.descripcion_rango(TextBox2, Label6, "NUMPROVEEDOR", "PROVEEDOR", "LTRIM(RTRIM(APELLIDO))", CStr(EmpCodigo)), Nothing)
    End Sub

    ''' <summary>
    ''' Works like TextBox1_KeyPress, except that Enter goes to cmdMostrar and the lookup fills
    ''' TextBox2, its Tag and Label6.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then cmdMostrar.Focus()
            If KeyAscii = 42 Then
                Buscar_Tabla("PROVEEDOR", "LTRIM(RTRIM(APELLIDO))", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Casa Comercial", "", "", "", "", "", "", "", "", "", "", "", "")
                If CDbl(Campo_clave_tablas) <> 0 Then
                    TextBox2.Tag = Campo_clave_tablas
                    TextBox2.Text = Campo_numero_tablas
                    Label6.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Down wraps around to Fecha1, which closes the arrow-key loop across the four inputs.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode

            Case Keys.Up
                TextBox1.Focus()
                e.Handled = True

            Case Keys.Down
                Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub

    Private Sub Fecha2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha2.TextChanged

    End Sub
End Class
End Namespace
