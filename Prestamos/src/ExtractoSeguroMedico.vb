' A Windows Forms screen that collects a date range, a member-number range and an insurance-number
' range, then opens a Crystal Reports viewer on a report filtered by them. _Load sets the
' captions, clears the inputs and restores the window state and gradient colours from ElriVo.xml,
' and _Closing writes them back under the same keys. Each input's KeyPress, KeyDown and Validated
' handlers move focus along Fecha1, Fecha2, TextBox1, TextBox2, TextBox4, TextBox3 and cmdMostrar,
' and fill the description labels and Tag codes. cmdMostrar runs Validaciones, then
' ArmarCondicion, which leaves SQL filter fragments in fields, then infExtractoSeguroMedico, which
' reads those fields, so that order matters.
Imports CrystalDecisions.CrystalReports.Engine

Namespace Prestamos
Public Class ExtractoSeguroMedico

    Dim i As Integer
    ''' <summary>
    ''' Passed unchanged to the report query in infExtractoSeguroMedico; nothing in this form
    ''' assigns it, so it carries its default of 0.
    ''' </summary>
    Dim tipo As Integer
    ''' <summary>
    ''' Date filter fragment rebuilt by ArmarCondicion. Like the other fragments, it is empty or
    ''' begins with "AND " and ends with a space, so fragments can follow an existing condition.
    ''' </summary>
    Private condicion As String
    ''' <summary>
    ''' Member-number range fragment built by ArmarCondicion and passed to the report after
    ''' condicion.
    ''' </summary>
    Private condicionCliente As String
    Private condicionSeguro As String
    Private orden As String
    Private canDecimales As Long
    ''' <summary>
    ''' Colour name text that _Closing saves under Name &amp; "Color1". Only ColorChanged sets it.
    ''' </summary>
    Private Color1 As String
    Private Color2 As String

    ''' <summary>
    ''' Both pickers share this handler, so a change to either repaints the form and re-reads both
    ''' names. For a custom colour, Color.Name is hex ARGB text, which ColorDesdeNombre reads back.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Paints a diagonal gradient over the whole client area, running from TopLeftColor at the
    ''' top-left corner to BottomRightColor at the bottom-right, instead of a flat background.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)

        Dim BackBrush As Brush

        ' LinearGradientBrush throws when the rectangle has zero width or height, as while
        ' minimized. The empty Catch lets painting skip in that case, and Finally disposes the
        ' brush whenever one was created.
        Try
            BackBrush = New Drawing2D.LinearGradientBrush(ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(BackBrush, ClientRectangle)

        Catch
        Finally
            If BackBrush IsNot Nothing Then
                BackBrush.Dispose()
            End If

        End Try

    End Sub

    ''' <summary>
    ''' The gradient is sized to ClientRectangle, so every resize repaints the whole form; otherwise
    ''' bands drawn at the old size would remain.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Restores the window state and colours saved by _Closing. Entries sit under
    ''' configuration/Usuario in ElriVo.xml beside the executable, keyed by the form Name, Name
    ''' &amp; "Color1" and Name &amp; "Color2".
    ''' </summary>
    Private Sub Configuraciones()
        Dim xAssembly As Reflection.Assembly
        Dim fInfo As IO.FileInfo

        ' Leo el archivo de configuración del ejecutable
        xAssembly = Reflection.Assembly.GetExecutingAssembly
        ' If ElriVo.xml is missing or unreadable, Load throws, and nothing here catches it.
        fInfo = New IO.FileInfo(IO.Path.GetDirectoryName(xAssembly.Location) & "\ElriVo.xml")

        Dim m_xmld As System.Xml.XmlDocument
        Dim m_node As System.Xml.XmlNode

        'Creo el Objeto XmlDocument()
        m_xmld = New System.Xml.XmlDocument

        ' Cargo el Archivo desconfiguración
        m_xmld.Load(fInfo.FullName)

        'Leemos todos los nodos
        For Each m_node In m_xmld.Item("configuration").Item("Usuario")
            'Obtenemos el tipo de nodo
            If m_node.Name = "add" Then
                ' A stored "1" restores the form maximized, and any other value restores it to
                ' normal.
                If m_node.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If m_node.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If m_node.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    ' Colours come back through ColorDesdeNombre, so the stored text may be a colour
                    ' name or the hex ARGB name of a custom colour.
                    Me.TopLeftColor.Color = ColorDesdeNombre(m_node.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If m_node.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    Me.BottomRightColor.Color = ColorDesdeNombre(m_node.Attributes.GetNamedItem("value").Value.ToString)
                End If

            End If

        Next


    End Sub

    ''' <summary>
    ''' Only updates "add" entries that already exist under configuration/Usuario for this form.
    ''' Missing keys are not created, so a form without entries saves nothing. The whole document is
    ''' saved back at the end, and a missing or malformed file throws here just as it does on load.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim xAssembly As Reflection.Assembly
        Dim fInfo As IO.FileInfo

        ' Leo el archivo de configuración del ejecutable
        xAssembly = Reflection.Assembly.GetExecutingAssembly
        fInfo = New IO.FileInfo(IO.Path.GetDirectoryName(xAssembly.Location) & "\ElriVo.xml")

        Dim m_xmld As System.Xml.XmlDocument
        Dim m_node As System.Xml.XmlNode

        'Creo el Objeto XmlDocument()
        m_xmld = New System.Xml.XmlDocument

        ' Cargo el Archivo desconfiguración
        m_xmld.Load(fInfo.FullName)

        'Leemos todos los nodos
        For Each m_node In m_xmld.Item("configuration").Item("Usuario")
            'Obtenemos el tipo de nodo
            If m_node.Name = "add" Then
                If m_node.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        m_node.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        m_node.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If m_node.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    ' Color1 and Color2 hold whatever ColorChanged last stored during this
                    ' session.
                    m_node.Attributes.GetNamedItem("value").Value = Color1
                End If
                If m_node.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    m_node.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If

        Next

        ' Guardo el Archivo de configuración
        m_xmld.Save(fInfo.FullName)
    End Sub

    ''' <summary>
    ''' Attached in Texto with AddHandler rather than Handles. Key code 27 is Escape, which closes
    ''' the form and so triggers _Closing.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim keyascii As Short

        keyascii = Asc(e.KeyChar)
        If keyascii = 27 Then
            Me.Close()
        End If

    End Sub
    ''' <summary>
    ''' Resets every input and description label to the starting state. It leaves the title checkbox
    ''' checked, so the report defaults to a title on every page, and puts focus on the first date.
    ''' </summary>
    Private Sub Limpiar()
        Me.TextBox1.Text = ""
        Me.TextBox2.Text = ""
        Me.TextBox3.Text = ""
        Me.TextBox4.Text = ""
        Me.Fecha1.ResetText()
        Me.Fecha2.ResetText()
        Me.Label6.Text = ""
        Me.Label7.Text = ""
        Me.Label10.Text = ""
        Me.Label11.Text = ""
        Me.FlatCheckBox1.Checked = True
        Me.Fecha1.Focus()
    End Sub
    ''' <summary>
    ''' Sets captions and tooltips and also registers Salir. Calling it a second time would attach
    ''' Salir again.
    ''' </summary>
    Private Sub Texto()
        Me.Label4.Text = "Desde Fecha"
        Me.Label5.Text = "Hasta Fecha"
        Me.Label2.Text = "Desde Socio"
        Me.Label3.Text = "Hasta Socio"
        Me.Label8.Text = "Desde Seguro"
        Me.Label9.Text = "Hasta Seguro"
        Me.FlatCheckBox1.Text = "Título en Todas las Páginas"
        Me.cmdMostrar.Text = "&Mostrar"
        Me.cmdLimpiar.Text = "&Limpiar"
        Me.Tool1.SetToolTip(Me.cmdMostrar, "Muestra el Informe en Formato de Impresion")
        Me.Tool1.SetToolTip(Me.cmdLimpiar, "Limpia la pantalla")
        AddHandler Me.KeyPress, AddressOf Salir

    End Sub
    ''' <summary>
    ''' Captions, handlers and default values come first. Configuraciones runs last so the saved
    ''' window state and colours override the defaults.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Texto()
        Limpiar()
        AsignarEventos(Me)
        Configuraciones()
        Me.Label1.Font = New System.Drawing.Font("Algerian", 27.0!, System.Drawing.FontStyle.Bold)
    End Sub


    ''' <summary>
    ''' ArmarCondicion must run before infExtractoSeguroMedico, because the report reads the
    ''' fragments it leaves in the fields. Failed validation opens nothing.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        If Validaciones() Then
            Me.ArmarCondicion()
            Me.infExtractoSeguroMedico()
        End If
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Me.Limpiar()
    End Sub
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress

        Dim keyascii As Short

        keyascii = Asc(e.KeyChar)

        ' Enter (13) moves to the next field, and '*' (42) shows the control's Mensaje text.
        If keyascii = 13 Then
            Me.Fecha2.Focus()
        End If

        If keyascii = 42 Then
            Mensaje(Fecha1.Mensaje, Nothing)
        End If
    End Sub
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress

        Dim keyascii As Short

        keyascii = Asc(e.KeyChar)

        If keyascii = 13 Then
            Me.TextBox1.Focus()
        End If

        If keyascii = 42 Then
            Mensaje(Fecha2.Mensaje, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Up from the first field wraps to cmdMostrar. Setting Handled stops the date control from
    ''' also acting on the arrow key.
    ''' </summary>
    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.cmdMostrar.Focus()
                e.Handled = True
            Case Keys.Down
                Me.Fecha2.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.Fecha1.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje, Nothing)

    End Sub
    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje, Nothing)
        ' An empty upper date is replaced with today's short date, so leaving Fecha2 blank ends
        ' the range today.
        If Me.Fecha2.FechaCadena = "" Then
            Me.Fecha2.Text = Now.ToShortDateString
        End If
    End Sub
    ''' <summary>
    ''' Checks the order only when both dates are filled. For example, Fecha1 10/05 with Fecha2
    ''' 01/05 shows the message, returns focus to Fecha2 and returns False. One-sided or empty
    ''' ranges pass.
    ''' </summary>
    Function Validaciones() As Boolean
        If Me.Fecha1.FechaCadena <> "" And Me.Fecha2.FechaCadena <> "" Then
            If Me.Fecha2.FechaDate < Me.Fecha1.FechaDate Then
                Mensaje("La FechaHasta debe ser mayor", Nothing)
                Me.Fecha2.Focus()
                Return False
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Clears all three fragments first, so nothing from an earlier click carries over. Each filled
    ''' bound adds one comparison, two filled bounds give a closed range, and no bounds add nothing.
    ''' Single quotes in typed text are doubled, so O'Neil becomes O''Neil inside the literal.
    ''' </summary>
    Private Sub ArmarCondicion()
        Me.condicion = ""
        Me.condicionCliente = ""
        Me.condicionSeguro = ""
        ' Example: TextBox1 "100" with TextBox2 empty matches only the second branch and gives
        ' "AND CAST(CL.NUMCLIENTE AS NUMERIC) >= '100' ".
        If Me.TextBox1.Text.Length <> 0 And Me.TextBox2.Text.Length <> 0 Then
            Me.condicionCliente = Me.condicionCliente & "AND CAST(CL.NUMCLIENTE AS NUMERIC) >= '" & Replace(Me.TextBox1.Text, "'", "''") & "' AND CAST(CL.NUMCLIENTE AS NUMERIC) <= '" & Replace(Me.TextBox2.Text, "'", "''") & "' "
        End If
        If Me.TextBox1.Text.Length <> 0 And Me.TextBox2.Text.Length = 0 Then
            Me.condicionCliente = Me.condicionCliente & "AND CAST(CL.NUMCLIENTE AS NUMERIC) >= '" & Replace(Me.TextBox1.Text, "'", "''") & "' "
        End If
        If Me.TextBox1.Text.Length = 0 And Me.TextBox2.Text.Length <> 0 Then
            Me.condicionCliente = Me.condicionCliente & "AND CAST(CL.NUMCLIENTE AS NUMERIC) <= '" & Replace(Me.TextBox2.Text, "'", "''") & "' "
        End If
        ' The lower date is taken from 00:00:00 and the upper date to 23:59:59, so both end days
        ' count in full. A range from 01/05 to 01/05 covers that whole day.
        If Me.Fecha1.FechaCadena <> "" And Me.Fecha2.FechaCadena <> "" Then
            Me.condicion = Me.condicion & "AND PV.FECHAVENTA >= CAST('" & Me.Fecha1.FechaCadena & " 00:00:00' AS DATETIME) AND PV.FECHAVENTA <= CAST('" & Me.Fecha2.FechaCadena & " 23:59:59' AS DATETIME) "
        End If
        If Me.Fecha1.FechaCadena <> "" And Me.Fecha2.FechaCadena = "" Then
            Me.condicion = Me.condicion & "AND PV.FECHAVENTA >= CAST('" & Me.Fecha1.FechaCadena & " 00:00:00' AS DATETIME) "
        End If
        If Me.Fecha1.FechaCadena = "" And Me.Fecha2.FechaCadena <> "" Then
            Me.condicion = Me.condicion & "AND PV.FECHAVENTA <= CAST('" & Me.Fecha2.FechaCadena & " 23:59:59' AS DATETIME) "
        End If
        ' TextBox4 is the lower insurance bound and TextBox3 the upper, matching the focus order
        ' TextBox2, TextBox4, TextBox3.
        If Me.TextBox4.Text.Length <> 0 And Me.TextBox3.Text.Length <> 0 Then
            Me.condicionSeguro = Me.condicionSeguro & "AND S.NUMSEGURO >= '" & Replace(Me.TextBox4.Text, "'", "''") & "' AND S.NUMSEGURO <= '" & Replace(Me.TextBox3.Text, "'", "''") & "' "
        End If
        If Me.TextBox4.Text.Length <> 0 And Me.TextBox3.Text.Length = 0 Then
            Me.condicionSeguro = Me.condicionSeguro & "AND S.NUMSEGURO >= '" & Replace(Me.TextBox4.Text, "'", "''") & "' "
        End If
        If Me.TextBox4.Text.Length = 0 And Me.TextBox3.Text.Length <> 0 Then
            Me.condicionSeguro = Me.condicionSeguro & "AND S.NUMSEGURO <= '" & Replace(Me.TextBox3.Text, "'", "''") & "' "
        End If
    End Sub
    Private Sub infExtractoSeguroMedico()

        Dim todos As Byte
        If Me.FlatCheckBox1.Checked = True Then
            todos = 1
        Else
            todos = 0
        End If

        Ver = New VerInformes
        reporte = New Reportes.InfExtractoSeguroMedico
        reporte.SetDataSource(informe.infExtractoSeguroMedico(Me.Fecha1.FechaCadena, Me.Fecha2.FechaCadena, todos, Me.condicion, Me.tipo, Me.TextBox1.Text, Me.TextBox2.Text, Me.Label7.Text, Me.Label6.Text, Me.TextBox4.Text, Me.TextBox3.Text, Me.Label11.Text, Me.Label10.Text, Me.condicionCliente))
        ' Hides the group tree pane and shows the viewer maximized.
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated

        ' Label7 receives the description for the typed number. Tag receives CODCLIENTE, looked up
        ' by the trimmed NUMCLIENTE with quotes doubled, and a NULL code maps to 0.
        Mensaje(funcion.descripcion_rango(TextBox1, Label7, "NUMCLIENTE", "PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE))", Principal.EmpCodigo), Nothing)
        TextBox1.Tag = funcion.ExecuteScalar("select isnull(CODCLIENTE, 0) from PRESTAMOCLIENTE where NUMCLIENTE = '" & Replace(Me.TextBox1.Text.Trim, "'", "''") & "'")

    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                cmdMostrar.Focus()
                e.Handled = True

            Case Keys.Down
                Me.TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim keyascii As Short

        keyascii = Asc(e.KeyChar)
        ' Characters absent from StringCadena are dropped. Because this check comes first, Enter
        ' and '*' act only when StringCadena contains them.
        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then
                Me.TextBox2.Focus()
            End If

            If keyascii = 42 Then
                ' Buscar_Tabla leaves its result in Campo_clave_tablas, Campo_numero_tablas and
                ' Campo_descripcion_tablas. Only a non-zero key copies it into Tag, Text and
                ' Label7. The '*' itself is then swallowed so it never reaches the box.
                Buscar_Tabla("PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "CODCLIENTE", "NUMCLIENTE", "Buscar Socio", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    Me.TextBox1.Tag = Campo_clave_tablas
                    Me.TextBox1.Text = Campo_numero_tablas
                    Me.Label7.Text = Campo_descripcion_tablas
                End If
                keyascii = 0
            End If
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(funcion.descripcion_rango(TextBox2, Label6, "NUMCLIENTE", "PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE))", Principal.EmpCodigo), Nothing)
        TextBox2.Tag = funcion.ExecuteScalar("select isnull(CODCLIENTE, 0) from PRESTAMOCLIENTE where NUMCLIENTE = '" & Replace(Me.TextBox2.Text.Trim, "'", "''") & "'")
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress

        Dim keyascii As Short

        keyascii = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then
                ' Enter from the upper member bound jumps to TextBox4, the lower insurance bound,
                ' not to TextBox3.
                Me.TextBox4.Focus()
            End If

            If keyascii = 42 Then
                Buscar_Tabla("PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "CODCLIENTE", "NUMCLIENTE", "Buscar Socio", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    Me.TextBox2.Tag = Campo_clave_tablas
                    Me.TextBox2.Text = Campo_numero_tablas
                    Me.Label6.Text = Campo_descripcion_tablas
                End If
                keyascii = 0
            End If
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub


    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox1.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox4.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated

        ' Works like the member lookups but against SEGURO: Label11 gets DESSEGURO, and Tag gets
        ' CODSEGURO for the trimmed NUMSEGURO.
        Mensaje(funcion.descripcion_rango(TextBox4, Label11, "NUMSEGURO", "SEGURO", "DESSEGURO", Principal.EmpCodigo), Nothing)
        TextBox4.Tag = funcion.ExecuteScalar("SELECT ISNULL(CODSEGURO, 0) FROM SEGURO WHERE NUMSEGURO = '" & Replace(Me.TextBox4.Text.Trim, "'", "''") & "' ")
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox2.Focus()
            Case Keys.Down
                Me.TextBox3.Focus()
        End Select
    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress

        Dim keyascii As Short

        ' Unlike the member boxes, there is no StringCadena filter here, so any character is typed
        ' through. The search result is kept only when Campo_clave_tablas differs from the text
        ' "0".
        keyascii = Asc(e.KeyChar)

        If keyascii = 13 Then
            Me.TextBox3.Focus()
        End If


        If keyascii = 42 Then
            Buscar_Tabla("SEGURO", "DESSEGURO", "CODSEGURO", "NUMSEGURO", "Buscar Seguro", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> "0" Then
                Me.TextBox4.Tag = Campo_clave_tablas
                Me.TextBox4.Text = Campo_numero_tablas
                Me.Label11.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        ' Upper insurance bound: Label10 gets the description and Tag gets the CODSEGURO for the
        ' typed number.
        Mensaje(funcion.descripcion_rango(TextBox3, Label10, "NUMSEGURO", "SEGURO", "DESSEGURO", Principal.EmpCodigo), Nothing)
        TextBox3.Tag = funcion.ExecuteScalar("SELECT ISNULL(CODSEGURO, 0) FROM SEGURO WHERE NUMSEGURO = '" & Replace(Me.TextBox3.Text.Trim, "'", "''") & "' ")
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox4.Focus()
            Case Keys.Down
                Me.cmdMostrar.Focus()
        End Select
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress

        Dim keyascii As Short

        keyascii = Asc(e.KeyChar)

        ' Enter from the last field moves to cmdMostrar, so a further Enter can run the report.
        If keyascii = 13 Then
            Me.cmdMostrar.Focus()
        End If

        If keyascii = 42 Then
            Buscar_Tabla("SEGURO", "DESSEGURO", "CODSEGURO", "NUMSEGURO", "Buscar Seguro", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> "0" Then
                Me.TextBox3.Tag = Campo_clave_tablas
                Me.TextBox3.Text = Campo_numero_tablas
                Me.Label10.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged

    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub
End Class
End Namespace
