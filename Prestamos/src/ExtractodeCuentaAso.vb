' Builds an account-statement report for a range of members and delivery dates, and shows it in
' its own maximised viewer window. On load the form sets its captions and clears its inputs. It
' also restores its window state and gradient colours from an XML settings file in the
' executable's folder, and _Closing writes them back there. Each member box holds the typed number
' in Text and the looked-up client code in Tag, and the SQL filter uses the Tag. The Mostrar
' button runs Validaciones, then ArmarCondicion to fill the filter fields, then infExtractoCuenta,
' which reads those fields, so they must run in that order.
Namespace Prestamos
Public Class ExtractodeCuentaAso

    Private i As Integer
    Private tipo As Integer
    ''' <summary>
    ''' Delivery-date filter on PC.FECHAENTREGA. ArmarCondicion rebuilds it before every report.
    ''' Each fragment starts with AND, so it can only follow an existing condition.
    ''' </summary>
    Private condicion As String
    ''' <summary>
    ''' Client-code filter on C.CODCLIENTE, built from the Tag values of TextBox1 and TextBox2
    ''' rather than from their visible text.
    ''' </summary>
    Private condicionCliente As String
    Private orden As String
    Private canDecimales As Long
    Dim Color1, Color2 As String

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    ''' <summary>
    ''' Color1 and Color2 keep the colour names that _Closing saves and Configuraciones reads back
    ''' with ColorDesdeNombre.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Replaces the default background with a diagonal gradient from TopLeftColor to
    ''' BottomRightColor. Errors are swallowed, for example the brush constructor rejecting a
    ''' zero-size client area. In that case linGrBrush stays Nothing, which is why Finally checks it
    ''' before Dispose.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim linGrBrush As System.Drawing.Brush

        Try
            linGrBrush = New Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.TopLeftColor.Color, Me.BottomRightColor.Color, Drawing2D.LinearGradientMode.BackwardDiagonal)

            e.Graphics.FillRectangle(linGrBrush, Me.ClientRectangle)
        Catch

        Finally
            If Not (linGrBrush Is Nothing) Then
                linGrBrush.Dispose()
            End If
        End Try
    End Sub

    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The gradient is sized to ClientRectangle, so the whole form must be repainted after
        ' every resize or the old gradient would be stretched or cut off.
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' The assembly path plus "\..\" resolves to the executable's folder. Only add elements under
    ''' configuration/Usuario are used, keyed by the form's Name. For a form named X, key "X" with
    ''' value "1" maximises it and any other value opens it normal, while "XColor1" and "XColor2"
    ''' hold colour names. Every add element needs both key and value attributes, or GetNamedItem
    ''' returns Nothing and the Value access throws.
    ''' </summary>
    Private Sub Configuraciones()
        Dim DI As New System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location & "\..\ElriVo.xml")
        Dim xmlDoc As New System.Xml.XmlDocument
        Dim NodeAux As Xml.XmlNode

        ' With no resolver, external DTDs and entities referenced by the file are not fetched
        ' while it loads.
        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(DI.FullName) 'Carga el Archivo

        For Each NodeAux In xmlDoc.Item("configuration").Item("Usuario")
            If NodeAux.Name = "add" Then
                If NodeAux.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If NodeAux.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If NodeAux.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    Me.TopLeftColor.Color = ColorDesdeNombre(NodeAux.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If NodeAux.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    Me.BottomRightColor.Color = ColorDesdeNombre(NodeAux.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Mirrors Configuraciones in reverse. It only overwrites values of keys that already exist and
    ''' never adds nodes, so a setting without a matching add element is not saved. The window state
    ''' is stored as "1" for maximised and "0" otherwise.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim DI As New System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location & "\..\ElriVo.xml")
        Dim xmlDoc As New System.Xml.XmlDocument
        Dim NodeAux As Xml.XmlNode

        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(DI.FullName) 'Carga el Archivo

        For Each NodeAux In xmlDoc.Item("configuration").Item("Usuario")
            If NodeAux.Name = "add" Then
                If NodeAux.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        NodeAux.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        NodeAux.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If NodeAux.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    NodeAux.Attributes.GetNamedItem("value").Value = Color1
                End If
                If NodeAux.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    NodeAux.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next

        ' Rewrites the whole settings file in place, including entries belonging to other forms.
        xmlDoc.Save(DI.FullName)

    End Sub

    ''' <summary>
    ''' Closes the form on Escape (character code 27). It is attached in Texto with AddHandler
    ''' rather than a Handles clause.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If tecla = 27 Then Me.Close()

    End Sub

    ''' <summary>
    ''' Tag values are not reset here. ArmarCondicion only reads a Tag when the matching box has
    ''' text, so a stale code is not used once the box is empty.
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
        Label4.Text = "Desde Fecha"
        Label5.Text = "Hasta Fecha"
        Label2.Text = "Desde Socio*"
        Label3.Text = "Hasta Socio*"
        FlatCheckBox1.Text = "Título en Todas las Páginas"
        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "&Limpiar"

        Tool1.SetToolTip(cmdMostrar, "Muestra el Informe en Formato de Impresion")
        Tool1.SetToolTip(cmdLimpiar, "Limpia la pantalla")

        ' Texto runs once from _Load. Calling it again would attach Salir a second time.
        AddHandler KeyPress, New KeyPressEventHandler(AddressOf Salir)
    End Sub

    Private Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Captions and the cleared state come first. Configuraciones then restores the window
        ' state and colours on top of them.
        Call Texto()
        Call Limpiar()
        Call AsignarEventos(Me)
        Call Configuraciones()
        Label1.Font = New Font("Algerian", 27, FontStyle.Bold)

    End Sub

    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        ' Nothing happens, and no message is shown, until a starting member has been entered.
        If TextBox1.Text <> "" Then
            If Validaciones() Then
                Call ArmarCondicion()
                Call infExtractoCuenta()
            End If
        End If

    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Call Limpiar()
    End Sub

    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        ' Enter (13) moves focus to the next field. An asterisk (42) shows the date control's own
        ' Mensaje text.
        If tecla = 13 Then Fecha2.Focus()
        If tecla = 42 Then Mensaje(Fecha1.Mensaje, Nothing)
    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If tecla = 13 Then TextBox1.Focus()
        If tecla = 42 Then Mensaje(Fecha2.Mensaje, Nothing)
    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        ' The arrow keys move focus around the loop Fecha1, Fecha2, TextBox1, TextBox2 and back to
        ' Fecha1. Up from Fecha1 or TextBox1 jumps to the Mostrar button. Handled stops the
        ' control from also acting on the key.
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
        ' Leaving the end date empty fills it with today's short date, so an open-ended range ends
        ' today.
        If Fecha2.FechaCadena = "" Then Fecha2.Text = Now.ToShortDateString
    End Sub

    ''' <summary>
    ''' Only rejects the input when both dates are set and the end date is before the start date.
    ''' For an end date one day before the start date, it warns, refocuses Fecha2 and returns False.
    ''' Equal dates or a single date pass.
    ''' </summary>
    Public Function Validaciones() As Boolean
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Mensaje("La fecha debe ser mayor", Nothing)
                Fecha2.Focus()
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Both strings start empty, so with no input there is no filter. For example, Tag 15 with
    ''' TextBox2 empty gives "AND C.CODCLIENTE &gt;= 15", and Tags 15 and 40 give the inclusive
    ''' range 15 to 40.
    ''' </summary>
    Private Sub ArmarCondicion()
        condicion = ""
        condicionCliente = ""

        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            condicionCliente = condicionCliente & "AND C.CODCLIENTE >= " & TextBox1.Tag & " AND C.CODCLIENTE <= " & TextBox2.Tag & " "
        End If
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length = 0 Then
            condicionCliente = condicionCliente & "AND C.CODCLIENTE >= " & TextBox1.Tag & ""
        End If
        If TextBox1.Text.Length = 0 And TextBox2.Text.Length <> 0 Then
            condicionCliente = condicionCliente & "AND C.CODCLIENTE <= " & TextBox2.Tag & " "
        End If

        ' The start date is cast at 00:00:00 and the end date at 23:59:59, so every delivery on
        ' the end day itself falls inside the range.
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion & " AND PC.FECHAENTREGA  >= " & "CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS " & "DATETIME" & ") AND PC.FECHAENTREGA <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            condicion = condicion & " AND PC.FECHAENTREGA >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion & " AND PC.FECHAENTREGA <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If

    End Sub

    Private Sub infExtractoCuenta()
        Dim tit As Byte

        ' tit is 1 when the title-on-every-page box is checked and 0 otherwise, and is passed on
        ' with the raw dates, member texts and both filters.
        If FlatCheckBox1.Checked Then tit = 1 Else tit = 0
        ' A new viewer and report are created on every click, so each Mostrar opens another window
        ' instead of refreshing an existing one.
        Ver = New VerInformes
        reporte = New Reportes.InfExtractoCuentaASO
        reporte.SetDataSource(informe.infExtractoCuentaASO(Fecha1.FechaCadena, Fecha2.FechaCadena, tit, condicion, tipo, TextBox1.Text, TextBox2.Text, condicionCliente))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        ' Label7 is the label paired with TextBox1 both here and in its asterisk search. The
        ' trimmed number's apostrophes are doubled before it is put in the literal, so a number
        ' such as O'1 is matched as typed.
        Mensaje(funcion.descripcion_rango(TextBox1, Label7, "NUMCLIENTE", "PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE))", EmpCodigo), Nothing)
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

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        ' Characters not found in StringCadena are swallowed by setting tecla to 0, which ends in
        ' Handled = True. Editing keys such as Backspace only work if that string contains them.
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then TextBox2.Focus()
            ' An asterisk opens the member search and is never typed into the box. The box and
            ' Label7 are only filled when the search returns a non-zero key, so a cancelled search
            ' leaves the previous values.
            If tecla = 42 Then
                Call Buscar_Tabla("PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "CODCLIENTE", "NUMCLIENTE", "Buscar Socio", "", "", "", "", "", "", "", "", "", "", "", "")
                If CDbl(Campo_clave_tablas) <> 0 Then
                    TextBox1.Tag = Campo_clave_tablas
                    TextBox1.Text = Campo_numero_tablas
                    Label7.Text = Campo_descripcion_tablas
                End If
                tecla = 0
            End If

        End If
        If tecla = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        ' Same lookup as TextBox1_Validated, but for the end of the member range, with its name
        ' shown in Label6.
        Mensaje(funcion.descripcion_rango(TextBox2, Label6, "NUMCLIENTE", "PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE))", EmpCodigo), Nothing)
        TextBox2.Tag = funcion.ExecuteScalar("select isnull(CODCLIENTE, 0) from PRESTAMOCLIENTE where NUMCLIENTE = '" & TextBox2.Text.Trim.Replace("'", "''") & "' ")
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            ' Enter from the last field moves straight to the Mostrar button.
            If tecla = 13 Then cmdMostrar.Focus()
            If tecla = 42 Then
                Call Buscar_Tabla("PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "CODCLIENTE", "NUMCLIENTE", "Buscar Socio", "", "", "", "", "", "", "", "", "", "", "", "")
                ' A non-zero key from the search fills TextBox2's Tag and text and Label6.
                ' Otherwise they keep their previous values.
                If CDbl(Campo_clave_tablas) <> 0 Then
                    TextBox2.Tag = Campo_clave_tablas
                    TextBox2.Text = Campo_numero_tablas
                    Label6.Text = Campo_descripcion_tablas

                End If
                tecla = 0
            End If

        End If
        If tecla = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
                e.Handled = True
            Case Keys.Down
                ' Down from the last field wraps back to Fecha1, closing the focus loop.
                Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub
End Class
End Namespace
