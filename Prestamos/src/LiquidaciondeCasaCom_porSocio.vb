' Builds a loan liquidation report for one member (socio) over an optional due-date range and an
' optional commercial-house (proveedor) number, then opens it as a Crystal report in a maximized
' viewer. On load the form sets its captions, clears its inputs and restores its window state and
' gradient colours from ElriVo.xml beside the assembly; on close it writes them back under the
' same keys. The Mostrar button runs Validaciones, then ArmarCondicion, then infExtractoCuenta in
' that order, because the report call reads the condition fields that ArmarCondicion fills.
Imports System.IO
Imports System.Xml
Imports CrystalDecisions.CrystalReports.Engine
Namespace Prestamos
Public Class LiquidaciondeCasaCom_porSocio
    Dim i As Integer
    ''' <summary>
    ''' Passed as a byte to the report query in infExtractoCuenta.
    ''' </summary>
    Dim tipo As Integer
    ''' <summary>
    ''' Holds the SQL date filter built by ArmarCondicion; each piece starts with " AND ", so the
    ''' query it is passed to must already have a WHERE clause.
    ''' </summary>
    Dim condicion As String
    ''' <summary>
    ''' ArmarCondicion resets this to empty each time, and it is passed to the report query as is.
    ''' </summary>
    Dim condicionProveed As String
    Dim orden As String
    Dim canDecimales As Long
    ''' <summary>
    ''' Colour names set only by ColorChanged, so _Closing saves whatever they last held.
    ''' </summary>
    Dim Color1, Color2 As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Refreshing repaints the gradient; the colours are stored as names so that Configuraciones
    ''' can rebuild them with Color.FromName.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub
    ''' <summary>
    ''' Replaces the default background with a diagonal gradient from TopLeftColor to
    ''' BottomRightColor; any exception, such as a zero-sized client area rejected by
    ''' LinearGradientBrush, is swallowed, and the brush is disposed only if it was created.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim lineBrush As System.Drawing.Brush
        Try
            lineBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(lineBrush, Me.ClientRectangle)
        Catch
        Finally
            If Not (lineBrush Is Nothing) Then
                lineBrush.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' A resize changes ClientRectangle, so the whole form is repainted to stretch the gradient to
    ''' the new size.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Reads the add elements under configuration/Usuario; the key equal to the form's Name picks
    ''' the window state ("1" maximizes, any other value restores normal), and the keys Name &amp;
    ''' "Color1" and Name &amp; "Color2" restore the two gradient colours.
    ''' </summary>
    Private Sub Configuraciones()
        Dim Archivo_ As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
        Dim MiArchivo_ As FileInfo = New FileInfo(Path.GetDirectoryName(Archivo_.Location) & "\ElriVo.xml")
        Dim MiDoc As New XmlDocument
        Dim nodo As XmlNode
        ' With no resolver, loading the document does not fetch any external resources it
        ' references.
        MiDoc.XmlResolver = Nothing
        MiDoc.Load(MiArchivo_.FullName)
        ' If the configuration or Usuario element is absent, the indexer yields Nothing and this
        ' loop throws; nothing in this method catches it.
        For Each nodo In MiDoc("configuration")("Usuario")
            If nodo.Name = "add" Then
                ' GetNamedItem returns Nothing for a missing attribute, so every add element here
                ' needs both key and value attributes.
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    Me.TopLeftColor.Color = Color.FromName(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    Me.BottomRightColor.Color = Color.FromName(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Mirrors Configuraciones: it reloads the file, overwrites the value of the same three keys
    ''' and saves. Keys that are not already in the file are not added.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim Archivo_ As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
        Dim MiArchivo_ As FileInfo = New FileInfo(Path.GetDirectoryName(Archivo_.Location) & "\ElriVo.xml")
        Dim MiDoc As New XmlDocument
        Dim nodo As XmlNode
        MiDoc.XmlResolver = Nothing
        MiDoc.Load(MiArchivo_.FullName)
        For Each nodo In MiDoc("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Only the maximized state is kept as "1"; a normal or minimized form is
                    ' stored as "0".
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
        Next
        MiDoc.Save(MiArchivo_.FullName)
    End Sub
    ''' <summary>
    ''' Escape (27) closes the form; Texto attaches this handler to the form's KeyPress event.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim Keyascii As Short = CShort(Asc(e.KeyChar))
        If Keyascii = 27 Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Clears both numbers and dates and their description labels, re-checks the title option and
    ''' puts focus on the first date.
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
        AddHandler Me.KeyPress, AddressOf Salir
    End Sub
    ''' <summary>
    ''' Captions and the Escape handler come first, then the cleared inputs and
    ''' Principal.AsignarEventos, and the stored settings are applied last so the saved window state
    ''' and colours win.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Texto()
        Limpiar()
        Principal.AsignarEventos(Me)
        Configuraciones()
        Label1.Font = New Font("Algerian", 27, FontStyle.Bold)
    End Sub
    ''' <summary>
    ''' Nothing happens while the member number is empty; no message is shown.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        If TextBox1.Text <> "" Then
            If Validaciones() Then
                ArmarCondicion()
                infExtractoCuenta()
            End If
        End If
    End Sub
    Private Sub cmdLimpiar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub
    ''' <summary>
    ''' Enter moves on to Fecha2, and '*' (42) shows the control's own Mensaje text.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim Keyascii As Short = CShort(Asc(e.KeyChar))
        If Keyascii = 13 Then
            Fecha2.Focus()
        End If
        If Keyascii = 42 Then Principal.Mensaje(Fecha1.Mensaje, Nothing)
    End Sub
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim Keyascii As Short = CShort(Asc(e.KeyChar))
        If Keyascii = 13 Then
            TextBox1.Focus()
        End If
        If Keyascii = 42 Then Principal.Mensaje(Fecha2.Mensaje, Nothing)
    End Sub
    ''' <summary>
    ''' The arrow keys move around the inputs in a cycle: Up wraps to the Mostrar button and Down
    ''' goes to Fecha2.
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
        Principal.Mensaje(Fecha1.Mensaje, Nothing)
    End Sub
    ''' <summary>
    ''' An empty closing date is filled with today's short date, so an open-ended range ends today.
    ''' </summary>
    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Principal.Mensaje(Fecha2.Mensaje, Nothing)
        If Fecha2.FechaCadena = "" Then
            Fecha2.Text = Now.ToShortDateString
        End If
    End Sub
    ''' <summary>
    ''' Rejects a closing date earlier than the opening date, and a TextBox2 value below TextBox1
    ''' compared with Val; for example "10" and "9" give 9 &lt; 10, so the method returns False and
    ''' focuses TextBox2. Any check whose input is empty is skipped.
    ''' </summary>
    Function Validaciones() As Boolean
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Principal.Mensaje("La fecha debe ser mayor", Nothing)
                Fecha2.Focus()
                Return False
            End If
        End If

        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            If Val(TextBox2.Text) < Val(TextBox1.Text) Then
                Principal.Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....", Nothing)
                TextBox2.Focus()
                Return False
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' At most one of the three branches matches. Both dates give an inclusive range from 00:00:00
    ''' of Fecha1 to 23:59:59 of Fecha2, a single date gives an open bound, and no dates leave
    ''' condicion empty. Single quotes are doubled before being placed in the SQL literal.
    ''' </summary>
    Private Sub ArmarCondicion()
        condicion = ""
        condicionProveed = ""
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion + " AND O.FECHAVENCIMIENTO  >= CAST('" + Fecha1.FechaCadena.Replace("'", "''") + " 00:00:00 ' AS DATETIME) AND O.FECHAVENCIMIENTO <= CAST('" + Fecha2.FechaCadena.Replace("'", "''") + " 23:59:59 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            condicion = condicion + " AND O.FECHAVENCIMIENTO >= CAST('" + Fecha1.FechaCadena.Replace("'", "''") + " 00:00:00 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion + " AND O.FECHAVENCIMIENTO <= CAST('" + Fecha2.FechaCadena.Replace("'", "''") + " 23:59:59 ' AS DATETIME) "
        End If
    End Sub
    ''' <summary>
    ''' Each call creates a fresh viewer and report and stores them in Principal's shared fields,
    ''' replacing the earlier ones. The title flag tit is 1 when the title-on-every-page box is
    ''' checked.
    ''' </summary>
    Private Sub infExtractoCuenta()
        Dim tit As Byte
        If FlatCheckBox1.Checked Then
            tit = 1
        Else
            tit = 0
        End If
        Principal.Ver = New VerInformes

        Principal.reporte = New Reportes.InfLiquidaciondeCasaCom_porSocio
        ' The member is passed as TextBox1.Tag, the CODCLIENTE set by validation or the search,
        ' while the commercial house is passed as the raw typed number.
        Principal.reporte.SetDataSource(Principal.informe.infLiquidaciondeCasaComercialporSocio(Fecha1.FechaCadena, Fecha2.FechaCadena, tit, condicion, condicionProveed, CByte(tipo), CStr(TextBox1.Tag), TextBox2.Text))

        Principal.Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Principal.Ver.MyCrystalReportViewer1.ReportSource = Principal.reporte
        Principal.Ver.WindowState = FormWindowState.Maximized
        Principal.Ver.Show()
    End Sub
    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
    End Sub
    ''' <summary>
    ''' Shows the member's name in Label7, then stores CODCLIENTE in Tag for the report; isnull
    ''' turns a null code into 0.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Principal.Mensaje(principal.funcion.descripcion_rango(TextBox1, Label7, "NUMCLIENTE", "PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE))", EmpCodigo), Nothing)
        TextBox1.Tag = principal.funcion.ExecuteScalar("select isnull(CODCLIENTE, 0) from PRESTAMOCLIENTE where NUMCLIENTE = '" & TextBox1.Text.Trim.Replace("'", "''") & "'")
    End Sub
    ''' <summary>
    ''' Up goes to the Mostrar button and Down wraps to Fecha1.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.cmdMostrar.Focus()
                e.Handled = True
            Case Keys.Down
                Me.Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' Characters not in StringCadena are swallowed, so Enter and '*' only act if StringCadena
    ''' contains them. Enter moves to Mostrar, and '*' opens the member search and is never typed
    ''' into the box.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If (keyascii = System.Windows.Forms.Keys.Enter) Then
                cmdMostrar.Focus()
            End If
            If (keyascii = 42) Then
                Buscar_Tabla("PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "CODCLIENTE", "NUMCLIENTE", "Buscar Socios", "", "", "", "", "", "", "", "", "", "", "", "")
                ' A key of 0 from the search leaves the box, Tag and label unchanged.
                If CDbl(Campo_clave_tablas) <> 0 Then
                    TextBox1.Tag = Campo_clave_tablas
                    TextBox1.Text = Campo_numero_tablas
                    Label7.Text = Campo_descripcion_tablas
                End If

                keyascii = 0
            End If
        End If
        If keyascii = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub
    ''' <summary>
    ''' Only the description label is filled; unlike TextBox1 no Tag is set, because the report
    ''' takes this box's text.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Principal.Mensaje(principal.funcion.descripcion_rango(TextBox2, Label6, "NUMPROVEEDOR", "PROVEEDOR", "LTRIM(RTRIM(APELLIDO))", EmpCodigo), Nothing)
    End Sub
    ''' <summary>
    ''' Same filter as TextBox1, but '*' searches the PROVEEDOR table and fills TextBox2 and Label6.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress

        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If (keyascii = System.Windows.Forms.Keys.Enter) Then
                cmdMostrar.Focus()
            End If
            If (keyascii = 42) Then
                Buscar_Tabla("PROVEEDOR", "LTRIM(RTRIM(APELLIDO))", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Casa Comercial", "", "", "", "", "", "", "", "", "", "", "", "")
                If CDbl(Campo_clave_tablas) <> 0 Then
                    TextBox2.Tag = Campo_clave_tablas
                    TextBox2.Text = Campo_numero_tablas
                    Label6.Text = Campo_descripcion_tablas
                End If

                keyascii = 0
            End If
        End If
        If keyascii = 0 Then e.Handled = True

    End Sub
    ''' <summary>
    ''' Up goes back to TextBox1 and Down wraps to Fecha1.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox1.Focus()
                e.Handled = True
            Case Keys.Down
                Me.Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub
    Private Sub Fecha2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha2.TextChanged

    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub
End Class
End Namespace
