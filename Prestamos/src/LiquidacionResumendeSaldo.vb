' A Windows form that collects a supplier number range (TextBox1 as "from", TextBox2 as "to") and
' two dates, builds an SQL filter fragment from the range, and passes everything to
' informe.infLiquidacionResumendeSaldo, whose data feeds a Crystal report opened in a maximized
' VerInformes window. On load, captions are set, inputs are cleared, and window state and the two
' gradient colours are read from ElriVo.xml next to the executable. _Closing writes the same
' entries back to that file. Arrow keys, Enter, '*' and Escape drive focus, lookups and closing.
Option Strict Off
Option Explicit On
Namespace Prestamos
Public Class LiquidacionResumendeSaldo

    Dim i As Integer
    Dim tipo As Integer
    Dim condicion As String
    ''' <summary>
    ''' SQL fragment that starts with "AND", rebuilt by ArmarCondicion and then handed to the report
    ''' query by infExtractoCuenta.
    ''' </summary>
    Dim condicionProveed As String
    Dim orden As String
    Dim canDecimales As Long
    ''' <summary>
    ''' Colour names saved by ColorChanged; _Closing writes them into the XML entries keyed by the
    ''' form name plus "Color1"/"Color2".
    ''' </summary>
    Private Color1 As String
    Private Color2 As String

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

	''' <summary>
	''' Refresh forces OnPaintBackground to redraw with the new colour. Color.Name gives the known
	''' colour name, or a hex ARGB string for colours without a name.
	''' </summary>
	Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
		Refresh()
		Color1 = TopLeftColor.Color.Name.ToString
		Color2 = BottomRightColor.Color.Name.ToString
	End Sub

	''' <summary>
	''' Fills the whole client area with a diagonal gradient from TopLeftColor to BottomRightColor.
	''' </summary>
	Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
		Dim background As Brush
		Try
			background = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
			e.Graphics.FillRectangle(background, Me.ClientRectangle)
		Catch
			'Se genera excepción si se alcanza el máximo de recursos de windows
		Finally
			' Disposes the brush in Finally, so its GDI resource is released even when
			' FillRectangle throws. The Nothing check covers a failure in the brush constructor.
			If Not background Is Nothing Then background.Dispose()
		End Try
	End Sub
	''' <summary>
	''' The gradient is sized from ClientRectangle, so it must be repainted after each resize or
	''' stretched areas keep the old gradient.
	''' </summary>
	Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
		Refresh()
	End Sub
    ''' <summary>
    ''' Restores saved settings by scanning the add elements under configuration/Usuario. For a form
    ''' whose Name is X, key X with value "1" maximizes the window and any other value leaves it
    ''' Normal. Keys XColor1 and XColor2 give the colour names passed to ColorDesdeNombre.
    ''' </summary>
    Private Sub Configuraciones()
        Dim FileXML As System.IO.FileInfo, _
            appEXE As System.Reflection.Assembly, _
            path As String, _
            ElemLeer As System.Xml.XmlNode
        appEXE = System.Reflection.Assembly.GetExecutingAssembly
        path = appEXE.Location
        path = System.IO.Path.GetDirectoryName(path)
        FileXML = New System.IO.FileInfo(path & "\ElriVo.xml")
        Dim leer As New System.Xml.XmlDocument
        ' With no resolver, loading the document does not fetch external DTDs or entities.
        leer.XmlResolver = Nothing
        leer.Load(FileXML.FullName)
        ' The file must contain configuration/Usuario, and each add element must carry key and
        ' value attributes. Otherwise these lookups return Nothing and the calls on them throw.
        For Each ElemLeer In leer("configuration")("Usuario")
            If ElemLeer.Name = "add" Then
                If ElemLeer.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If ElemLeer.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If ElemLeer.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    TopLeftColor.Color = ColorDesdeNombre(ElemLeer.Attributes.GetNamedItem("value").Value.ToString())
                End If
                If ElemLeer.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(ElemLeer.Attributes.GetNamedItem("value").Value.ToString())
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirrors Configuraciones: it updates only add entries that already exist for this form and
    ''' then saves the whole file. Missing keys are never created. Any state other than Maximized,
    ''' including Minimized, is stored as "0" and reopens as Normal.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim FileXML As System.IO.FileInfo, _
            appEXE As System.Reflection.Assembly, _
            path As String, _
            ElemLeer As System.Xml.XmlNode
        appEXE = System.Reflection.Assembly.GetExecutingAssembly
        path = appEXE.Location
        path = System.IO.Path.GetDirectoryName(path)
        FileXML = New System.IO.FileInfo(path & "\ElriVo.xml")
        Dim leer As New System.Xml.XmlDocument
        leer.XmlResolver = Nothing
        leer.Load(FileXML.FullName)
        For Each ElemLeer In leer("configuration")("Usuario")
            If ElemLeer.Name = "add" Then
                If ElemLeer.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        ElemLeer.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        ElemLeer.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If ElemLeer.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    ElemLeer.Attributes.GetNamedItem("value").Value = Color1
                End If
                If ElemLeer.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    ElemLeer.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        leer.Save(FileXML.FullName)

    End Sub
    ''' <summary>
    ''' Attached to the form's KeyPress in Texto. Character 27 (Escape) closes the form, which in
    ''' turn runs _Closing.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub


    ''' <summary>
    ''' Resets both ranges, both dates and both description labels. The check box defaults back to
    ''' checked, meaning the title is printed on every page.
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
    Private Sub Texto()
        Label4.Text = "Hasta Fecha de Vto."
        FlatCheckBox1.Text = "Título en Todas las Páginas"
        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "&Limpiar"

        Tool1.SetToolTip(cmdMostrar, "Muestra el Informe en Formato de Impresion")
        Tool1.SetToolTip(cmdLimpiar, "Limpia la pantalla")
        AddHandler KeyPress, AddressOf Salir
    End Sub
    ''' <summary>
    ''' Captions and the Escape handler come first, then the inputs are cleared, then AsignarEventos
    ''' runs, and only then are the saved window state and colours applied.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Texto()
        Limpiar()
        AsignarEventos(Me)
        Configuraciones()
        Label1.Font = New System.Drawing.Font("Algerian", 27, System.Drawing.FontStyle.Bold)

    End Sub
    ''' <summary>
    ''' The report runs only when a "from" supplier is entered and the range check passes.
    ''' ArmarCondicion must run before infExtractoCuenta because it fills condicionProveed.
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


    ''' <summary>
    ''' Enter (13) jumps to TextBox1, and '*' (42) passes Fecha1.Mensaje to Mensaje.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            Me.TextBox1.Focus()
        End If

        If KeyAscii = 42 Then
            Mensaje(Fecha1.Mensaje, Nothing)
        End If

    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            Me.TextBox1.Focus()
        End If

        If KeyAscii = 42 Then
            Mensaje(Fecha2.Mensaje, Nothing)
        End If
    End Sub


    ''' <summary>
    ''' Up wraps to cmdMostrar and Down goes to TextBox1. Handled stops the date control from also
    ''' acting on the arrow key.
    ''' </summary>
    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                cmdMostrar.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' Up goes back to Fecha1 and Down to TextBox1.
    ''' </summary>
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

    ''' <summary>
    ''' Leaving Fecha2 empty fills it with today's short date, so the upper date defaults to the
    ''' current day.
    ''' </summary>
    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje, Nothing)
        If Fecha2.FechaCadena = "" Then
            Fecha2.Text = Now.ToShortDateString
        End If
    End Sub
    ''' <summary>
    ''' Compares the range only when both boxes have text, and compares them as Decimal. For
    ''' example, from "9" to "15" passes because 15 ≥ 9, whereas a text comparison would put "15"
    ''' before "9". Any other case returns True through the function-name assignment.
    ''' </summary>
    Function Validaciones() As Boolean
        Validaciones = True

        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then

            If CDec(TextBox2.Text) < CDec(TextBox1.Text) Then
                Mensaje("El Hasta no puede ser menor al Desde. Favor Verifique...", Nothing)
                TextBox2.Focus()
                Return False
            End If
        End If

    End Function

    ''' <summary>
    ''' Three mutually exclusive cases: both bounds, only "from", or only "to". Empty boxes add
    ''' nothing. From 10 to 25 gives "AND CAST(P.NUMPROVEEDOR AS numeric) &gt;= '10' AND
    ''' CAST(P.NUMPROVEEDOR AS numeric) &lt;= '25' ". Single quotes are doubled so the typed text
    ''' stays inside its literal.
    ''' </summary>
    Private Sub ArmarCondicion()

        condicion = ""
        condicionProveed = ""

        If (TextBox1.Text.Length <> 0) And (TextBox2.Text.Length <> 0) Then
            condicionProveed = condicionProveed & "AND CAST(P.NUMPROVEEDOR AS numeric) >= '" & Replace(TextBox1.Text, "'", "''") & "' AND CAST(P.NUMPROVEEDOR AS numeric) <= '" & Replace(TextBox2.Text, "'", "''") & "' "
        End If
        If (TextBox1.Text.Length <> 0) And (TextBox2.Text.Length = 0) Then
            condicionProveed = condicionProveed & "AND CAST(P.NUMPROVEEDOR AS numeric) >= '" & Replace(TextBox1.Text, "'", "''") & "' "
        End If
        If (TextBox1.Text.Length = 0) And (TextBox2.Text.Length <> 0) Then
            condicionProveed = condicionProveed & "AND CAST(P.NUMPROVEEDOR AS numeric) <= '" & Replace(TextBox2.Text, "'", "''") & "' "
        End If

    End Sub
    ''' <summary>
    ''' Converts the check box to a 1/0 title flag and sends the dates, filters and raw range texts
    ''' to the data call. It then creates a new viewer and report on each click, so earlier report
    ''' windows stay open.
    ''' </summary>
    Private Sub infExtractoCuenta()
        Dim impTituloPag As Byte


        If FlatCheckBox1.Checked = True Then
            impTituloPag = 1
        Else
            impTituloPag = 0
        End If

        Ver = New VerInformes
        reporte = New Reportes.InfLiquidacionResumendeSaldo
        reporte.SetDataSource(informe.infLiquidacionResumendeSaldo(Fecha1.FechaCadena, Fecha2.FechaCadena, impTituloPag, condicion, condicionProveed, tipo, TextBox1.Text, TextBox2.Text))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    ''' <summary>
    ''' On leaving the box, descripcion_rango gets the box, Label7, the supplier number column, the
    ''' table, the trimmed surname expression and EmpCodigo. Its result is passed to Mensaje.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Mensaje(funcion.descripcion_rango(TextBox1, Label7, "NUMPROVEEDOR", "PROVEEDOR", "LTRIM(RTRIM(APELLIDO))", EmpCodigo), Nothing)
    End Sub

    ''' <summary>
    ''' Up wraps to cmdMostrar and Down moves to TextBox2.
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
    ''' Any character not found in StringCadena is swallowed, including control keys such as Enter
    ''' or Backspace, because InStr returns 0 for it.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox2.Focus()
            End If
            If KeyAscii = 42 Then
                ' '*' opens the supplier lookup. A nonzero Campo_clave_tablas afterwards means a
                ' row was chosen: its key goes to Tag, its number to Text and its description to
                ' Label7.
                Buscar_Tabla("PROVEEDOR", "LTRIM(RTRIM(APELLIDO))", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Casa Comercial", "", "", "", "", "", "", "", "", "", "", "", "")
                If CDbl(Campo_clave_tablas) <> 0 Then
                    TextBox1.Tag = Campo_clave_tablas
                    TextBox1.Text = Campo_numero_tablas
                    Label7.Text = Campo_descripcion_tablas

                End If
                ' Zeroing KeyAscii marks the key as handled so the '*' itself is never typed.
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
        Mensaje(funcion.descripcion_rango(TextBox2, Label6, "NUMPROVEEDOR", "PROVEEDOR", "LTRIM(RTRIM(APELLIDO))", EmpCodigo), Nothing)
    End Sub

    ''' <summary>
    ''' Same filtering and lookup as TextBox1, but Enter moves to cmdMostrar and the description
    ''' goes to Label6.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                cmdMostrar.Focus()
            End If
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
    ''' Up returns to TextBox1 and Down goes on to Fecha1.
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

    Private Sub Label2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub

    Private Sub Fecha2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.TextChanged

    End Sub

    Private Sub Label1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub Fecha1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.TextChanged

    End Sub

End Class
End Namespace
