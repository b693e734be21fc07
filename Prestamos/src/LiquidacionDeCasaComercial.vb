' Collects a due-date range and a provider-number range, checks them, turns them into SQL filter
' text and opens a report in a maximized viewer window. On Load the form sets captions, clears the
' inputs, wires events and applies saved settings from an XML file. On Closing it writes the
' window state and the two gradient colour names back to that file. The Mostrar button runs
' Validaciones, then ArmarCondicion, then infExtractoCuenta. ArmarCondicion fills the condicion
' and condicionProveed fields, and infExtractoCuenta reads them, so it must run first.
Imports System.ComponentModel
Imports System.IO
Imports System.Xml

Namespace Prestamos
Public Class LiquidacionDeCasaComercial

    Private i, tipo As Integer
    ''' <summary>
    ''' ArmarCondicion rebuilds condicion and condicionProveed before each report. Each fragment
    ''' starts with AND, so the data call can append it to an existing WHERE clause.
    ''' </summary>
    Private condicion, condicionProveed, orden As String
    Private canDecimales As Long
    'Variables para los Colores del Formularios 
    Private Color1, Color2 As String

    ''' <summary>
    ''' Color1 and Color2 are assigned nowhere else in this class, so _Closing saves whatever colour
    ''' names this handler last stored. Refresh repaints the gradient with the new picker colour.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString

    End Sub

    ''' <summary>
    ''' Paints a linear gradient at a 2-degree angle across the client rectangle, from the top-left
    ''' picker colour to the bottom-right one. The base background is not painted first. The brush
    ''' is disposed in Finally.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim style As System.Drawing.Brush
        Try
            style = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.TopLeftColor.Color, Me.BottomRightColor.Color, 2)
            e.Graphics.FillRectangle(style, Me.ClientRectangle)

        Catch

        Finally
            If Not style Is Nothing Then
                style.Dispose()
            End If

        End Try

    End Sub

    ''' <summary>
    ''' The gradient brush is sized from ClientRectangle, so a resize needs a full repaint to
    ''' stretch it to the new area.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Reads ElriVo.xml beside the executable. Entries under configuration/Usuario are add
    ''' elements keyed by the form Name, by Name &amp; "Color1", and by Name &amp; "Color2". A
    ''' missing file makes Load throw.
    ''' </summary>
    Private Sub Configuraciones()
        Dim archConfiguracion As FileInfo
        Dim ProgramDir As String = Reflection.Assembly.GetExecutingAssembly.Location
        Dim ConfigFileName As String = IO.Path.GetDirectoryName(ProgramDir) & "\ElriVo.xml"
        archConfiguracion = New FileInfo(ConfigFileName)

        Dim doc As New XmlDocument
        ' With no resolver, the document does not fetch external resources such as DTDs while
        ' loading.
        doc.XmlResolver = Nothing
        doc.Load(archConfiguracion.FullName)

        ' Only add elements are read, so comments and other nodes under Usuario are skipped.
        ' XmlAttributeCollection.GetNamedItem returns Nothing for a missing attribute, so each add
        ' element needs both key and value attributes or reading .Value throws.
        For Each configuracion As XmlNode In doc.Item("configuration").Item("Usuario")

            If configuracion.Name = "add" Then

                If configuracion.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' A value of "1" maximizes the form. Any other value, including "0", restores
                    ' the normal state.
                    If configuracion.Attributes.GetNamedItem("value").Value = "1" Then

                        Me.WindowState = FormWindowState.Maximized
                    Else

                        Me.WindowState = FormWindowState.Normal
                    End If
                End If

                If configuracion.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    TopLeftColor.Color = Color.FromName(configuracion.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If configuracion.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    BottomRightColor.Color = Color.FromName(configuracion.Attributes.GetNamedItem("value").Value.ToString)

                End If

            End If

        Next

    End Sub
    ''' <summary>
    ''' Mirrors Configuraciones. It only rewrites entries that already exist in the file and never
    ''' adds a missing key, then saves the whole document. Window state is written as "1" or "0",
    ''' matching what Configuraciones reads.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        Dim archConfiguracion As FileInfo
        Dim ProgramDir As String = Reflection.Assembly.GetExecutingAssembly.Location
        Dim ConfigFileName As String = IO.Path.GetDirectoryName(ProgramDir) & "\ElriVo.xml"
        archConfiguracion = New FileInfo(ConfigFileName)
        Dim doc As XmlDocument = New XmlDocument
        doc.XmlResolver = Nothing
        doc.Load(archConfiguracion.FullName)
        For Each configuracion As XmlNode In doc.Item("configuration").Item("Usuario")

            If configuracion.Name = "add" Then

                If configuracion.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        configuracion.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        configuracion.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If configuracion.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    configuracion.Attributes.GetNamedItem("value").Value = Color1
                End If
                If configuracion.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    configuracion.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If

        Next
        doc.Save(archConfiguracion.FullName)

    End Sub
    ''' <summary>
    ''' Attached in Texto with AddHandler rather than Handles. Pressing Escape closes the form,
    ''' which then runs _Closing.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = CShort(System.Windows.Forms.Keys.Escape) Then
            Me.Close()

        End If
    End Sub

    ''' <summary>
    ''' Resets both ranges and both description labels. The title checkbox defaults to checked, and
    ''' focus returns to Fecha1, the first field of the input chain.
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


        FlatCheckBox1.Text = "Título en Todas las Páginas"
        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "&Limpiar"


        Tool1.SetToolTip(cmdMostrar, "Muestra el Informe en Formato de Impresion")
        Tool1.SetToolTip(cmdLimpiar, "Limpia la pantalla")

        ' Texto is called only from _Load, so Salir is attached once. Calling Texto again would
        ' attach it a second time.
        AddHandler Me.KeyPress, AddressOf Salir

    End Sub

    ''' <summary>
    ''' Captions and cleared inputs are set before the saved settings are applied. If
    ''' Configuraciones throws, the Label1 font step after it does not run.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Texto()
        Limpiar()

        AsignarEventos(Me)
        Configuraciones()

        Me.Label1.Font = New System.Drawing.Font("Algerian", 27, FontStyle.Bold)
    End Sub

    ''' <summary>
    ''' Nothing happens while TextBox1 is empty, even if a date range or an upper provider number is
    ''' filled in.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        If TextBox1.Text <> "" Then
            If Validaciones() Then
                ArmarCondicion()

                infExtractoCuenta()
            End If
        End If
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub

    ''' <summary>
    ''' Enter moves focus down the chain Fecha1, Fecha2, TextBox1, TextBox2, cmdMostrar. The
    ''' asterisk key (code 42) shows the control's Mensaje text.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = CShort(System.Windows.Forms.Keys.Enter) Then
            Fecha2.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(Fecha1.Mensaje, Nothing)
        End If
    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = CShort(System.Windows.Forms.Keys.Enter) Then
            TextBox1.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(Fecha2.Mensaje, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Up from Fecha1 wraps to cmdMostrar and Down moves to Fecha2. Setting Handled stops the date
    ''' control from also acting on the arrow keys.
    ''' </summary>
    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up
                cmdMostrar.Focus()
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
        Mensaje(Fecha1.Mensaje, Nothing)
    End Sub

    ''' <summary>
    ''' If Fecha2 is empty when focus leaves it, it defaults to today's short date, so the upper
    ''' bound becomes today.
    ''' </summary>
    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje, Nothing)
        If Fecha2.FechaCadena = "" Then
            Fecha2.Text = Now.ToShortDateString
        End If
    End Sub

    ''' <summary>
    ''' Each pair is compared only when both ends are filled. Val reads leading digits, so with
    ''' TextBox1 "20" and TextBox2 "5" the test 5 &lt; 20 holds: a message is shown, focus moves to
    ''' TextBox2 and the result is False.
    ''' </summary>
    Public Function Validaciones() As Boolean

        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Mensaje("La fecha Hasta debe ser mayor", Nothing)
                Fecha2.Focus()
                Return False
            End If
        End If

        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            If Val(TextBox2.Text) < Val(TextBox1.Text) Then
                Mensaje("El Hasta no puede ser menor al Desde. Favor Verifique...", Nothing)
                TextBox2.Focus()
                Return False
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Trims the text and returns it only if every character is a digit. For example, " 123 " gives
    ''' "123", while "12a" or an empty box gives the literal NULL. A comparison against NULL is
    ''' unknown in SQL, so no rows pass it.
    ''' </summary>
    Private Function NumeroSql(ByVal texto As String) As String
        texto = texto.Trim()
        If texto.Length = 0 Then Return "NULL"
        For Each caracter As Char In texto
            If Not Char.IsDigit(caracter) Then Return "NULL"
        Next
        Return texto
    End Function

    ''' <summary>
    ''' Each range pair has three cases: both ends, lower only, or upper only. With TextBox1 "10"
    ''' and TextBox2 empty, condicionProveed becomes "AND CAST(P.NUMPROVEEDOR AS numeric) &gt;= 10
    ''' ".
    ''' </summary>
    Private Sub ArmarCondicion()
        condicion = ""
        condicionProveed = ""

        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            condicionProveed &= "AND CAST(P.NUMPROVEEDOR AS numeric) >= " & NumeroSql(TextBox1.Text) & _
            " AND cast(P.NUMPROVEEDOR as numeric) <= " & NumeroSql(TextBox2.Text) & " "
        End If
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length = 0 Then
            condicionProveed &= "AND CAST(P.NUMPROVEEDOR AS numeric) >= " & NumeroSql(TextBox1.Text) & " "

        End If
        If TextBox1.Text.Length = 0 And TextBox2.Text.Length <> 0 Then

            condicionProveed &= "AND CAST(P.NUMPROVEEDOR AS numeric) <= " & NumeroSql(TextBox2.Text) & " "

        End If
        ' The lower date starts at 00:00:00 and the upper ends at 23:59:59, so both whole days are
        ' included. FechaCadena is inserted as-is inside CAST, so its format must be one the
        ' database parses as DATETIME.
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            condicion &= " AND O.FECHAVENCIMIENTO  >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) " & _
                                        "AND O.FECHAVENCIMIENTO <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            condicion &= " AND O.FECHAVENCIMIENTO >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            condicion &= " AND O.FECHAVENCIMIENTO <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If

    End Sub


    ''' <summary>
    ''' The checkbox becomes Titulo 1 or 0. A new viewer and a new report object are created on
    ''' every click, so earlier report windows stay open.
    ''' </summary>
    Private Sub infExtractoCuenta()
        Dim Titulo As Byte
        If FlatCheckBox1.Checked Then
            Titulo = 1
        Else
            Titulo = 0
        End If

        Ver = New VerInformes
        reporte = New Reportes.InfLiquidacionDEcasaComercial
        ' The data call receives the raw dates and text-box values along with the prepared
        ' fragments and tipo.
        reporte.SetDataSource(informe.infLiquidacionDeCasaComercial(Fecha1.FechaCadena, Fecha2.FechaCadena, Titulo, condicion, condicionProveed, tipo, TextBox1.Text, TextBox2.Text))

        ' The group tree is hidden so the report fills the maximized viewer.
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    ''' <summary>
    ''' When focus leaves TextBox1, the box, its description label Label7, the provider table and
    ''' the column names go to funcion.descripcion_rango, and its result is passed to Mensaje.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Mensaje(funcion.descripcion_rango(TextBox1, Label7, "NUMPROVEEDOR", "PROVEEDOR", "LTRIM(RTRIM(APELLIDO))", EmpCodigo), Nothing)

    End Sub

    ''' <summary>
    ''' Up goes back to Fecha2 and Down goes to TextBox2, following the same chain as the Enter key.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up
                Fecha2.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Characters not found in StringCadena are swallowed, because KeyAscii = 0 only leads to
    ''' e.Handled = True. The Enter and asterisk branches are reached only for characters
    ''' StringCadena contains.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = CShort(System.Windows.Forms.Keys.Enter) Then
                TextBox2.Focus()
            End If
            If KeyAscii = 42 Then
                ' An asterisk opens Buscar_Tabla on PROVEEDOR. When Campo_clave_tablas is nonzero,
                ' the lookup's number, key and description fill TextBox1, its Tag and Label7. The
                ' asterisk itself is never typed into the box.
                Buscar_Tabla("PROVEEDOR", "LTRIM(RTRIM(APELLIDO))", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Casa Comercial", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox1.Tag = Campo_clave_tablas
                    TextBox1.Text = Campo_numero_tablas
                    Label7.Text = Campo_descripcion_tablas

                End If
                KeyAscii = 0
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub

    ''' <summary>
    ''' Same as TextBox1_Validated, but the upper bound is paired with Label6.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(funcion.descripcion_rango(TextBox2, Label6, "NUMPROVEEDOR", "PROVEEDOR", "LTRIM(RTRIM(APELLIDO))", EmpCodigo), Nothing)
    End Sub

    ''' <summary>
    ''' Works like TextBox1_KeyPress, except that Enter moves to cmdMostrar and a lookup fills
    ''' TextBox2, its Tag and Label6.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = CShort(System.Windows.Forms.Keys.Enter) Then
                cmdMostrar.Focus()
            End If
            If KeyAscii = 42 Then
                Buscar_Tabla("PROVEEDOR", "LTRIM(RTRIM(APELLIDO))", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Casa Comercial", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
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
    ''' Up returns to TextBox1, and Down wraps back to Fecha1, closing the arrow-key cycle through
    ''' the fields.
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

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub

    Private Sub Fecha2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha2.TextChanged

    End Sub
End Class
End Namespace
