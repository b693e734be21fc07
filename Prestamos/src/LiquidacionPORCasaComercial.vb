' Lets the user pick an optional due-date range and a from/to range of supplier numbers, then
' builds a report from them and opens it maximized in its own viewer window. Load sets captions,
' clears the inputs, restores window state and gradient colours from ElriVo.xml, and Closing
' writes them back. The Mostrar button requires a starting supplier number and runs Validaciones,
' then ArmarCondicion, then infExtractoCuenta, in that order. ArmarCondicion leaves its filter in
' the condicion field, where infExtractoCuenta reads it. Color1 and Color2 carry the colour names
' from ColorChanged to _Closing.
#Region "Imports "

Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.Xml
Imports System.Reflection

#End Region

Namespace Prestamos
Public Class LiquidacionPORCasaComercial

    ''' <summary>
    ''' InitializeComponent creates the designer controls, and every handler below relies on it
    ''' having run first.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " COLORES "
    ''' <summary>
    ''' Refresh repaints with the new colours. The colour names are kept so that _Closing can save
    ''' them and Configuraciones can restore them with ColorDesdeNombre.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Paints the whole client area with a backward-diagonal gradient running from TopLeftColor to
    ''' BottomRightColor. Any exception is swallowed and that paint is skipped. LinearGradientBrush,
    ''' for example, throws for a rectangle with zero width or height.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim pincel As Brush
        Try
            pincel = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.BackwardDiagonal)
            e.Graphics.FillRectangle(pincel, Me.ClientRectangle)
        Catch
        Finally
            ' pincel stays Nothing when the brush constructor threw, so it is disposed only if it
            ' was actually created.
            If pincel Is Nothing Then
            Else
                pincel.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The gradient is stretched over ClientRectangle, so every resize forces a full repaint.
    ''' Without it, newly exposed areas would show a gradient computed for the old size.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml from the folder of the executing assembly. The file and its
    ''' configuration/Usuario element must exist. Entries are add elements keyed by the form Name.
    ''' For this form the keys are "LiquidacionPORCasaComercial" ("1" means maximized),
    ''' "LiquidacionPORCasaComercialColor1" and "LiquidacionPORCasaComercialColor2".
    ''' </summary>
    Private Sub Configuraciones()
        Dim confDocument As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim miarchivo As IO.FileInfo

        Dim carpeta As String = confDocument.Location
        Dim strCarpeta = carpeta
        ' GetDirectoryName strips the assembly file name, so the settings file is looked up beside
        ' the executable.
        strCarpeta = Path.GetDirectoryName(carpeta)

        miarchivo = New IO.FileInfo(strCarpeta & "\ElriVo.xml")

        Dim oXMLdoc As XmlDocument = New XmlDocument
        ' With no resolver, external DTDs and entities referenced by the file are not fetched
        ' while loading.
        oXMLdoc.XmlResolver = Nothing
        Dim e As XmlNode
        oXMLdoc.Load(miarchivo.FullName)
        ' The default indexer returns the first child element with that name. If configuration or
        ' Usuario is absent, the result is Nothing and the loop throws. The loop walks every child
        ' node, including comments and text.
        For Each e In oXMLdoc("configuration")("Usuario")
            ' Only add elements count. Comments, text and other elements are skipped.
            If e.Name = "add" Then
                ' Every add element needs both a key and a value attribute, otherwise GetNamedItem
                ' returns Nothing and .Value throws. For example, value "1" gives Maximized, while
                ' "0" or any other text gives Normal.
                If e.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If e.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If e.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    TopLeftColor.Color = ColorDesdeNombre(e.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If e.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(e.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes back only keys that already exist in ElriVo.xml. A missing key is never added, so
    ''' its setting is not kept.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Reloads the file from disk rather than reusing what Configuraciones read, changes
        ' matching entries in memory, then saves the whole document.
        Dim confDocument As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim miarchivo As IO.FileInfo

        Dim carpeta As String = confDocument.Location
        Dim strCarpeta = carpeta
        strCarpeta = Path.GetDirectoryName(carpeta)

        miarchivo = New IO.FileInfo(strCarpeta & "\ElriVo.xml")

        Dim oXMLdoc As XmlDocument = New XmlDocument
        oXMLdoc.XmlResolver = Nothing
        Dim nodo As XmlNode
        oXMLdoc.Load(miarchivo.FullName)
        For Each nodo In oXMLdoc("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Only Maximized is stored as "1". Normal and Minimized both store "0", so a
                    ' form closed while minimized reopens Normal.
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
        ' Save rewrites the entire file. If it cannot be written, the exception escapes the
        ' Closing handler.
        oXMLdoc.Save(miarchivo.FullName)
    End Sub
#End Region

#Region " DECLARACION DE VARIABLES "
    Dim i As Integer
    Dim tipo As Integer
    ''' <summary>
    ''' Extra date filter text built by ArmarCondicion and passed to the report by
    ''' infExtractoCuenta. Each clause starts with " AND ".
    ''' </summary>
    Dim condicion As String
    ''' <summary>
    ''' ArmarCondicion resets this to empty and adds nothing to it, so the report always receives it
    ''' empty from there.
    ''' </summary>
    Dim condicionProveed As String
    Dim orden As String
    Dim canDecimales As Long
    ''' <summary>
    ''' Colour names set by ColorChanged and written back to ElriVo.xml by _Closing.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String
#End Region

#Region " FUNCION SALIR "
    ''' <summary>
    ''' Escape (27) closes the form, which triggers _Closing and saves the settings. Texto attaches
    ''' this handler to the form's KeyPress.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then Me.Close()
    End Sub
#End Region

#Region " FUNCION LIMPIAR "
    ''' <summary>
    ''' Returns the screen to its starting state. Both supplier boxes and their description labels
    ''' are emptied, the dates are reset, the title-on-every-page option is checked, and focus goes
    ''' to the first date.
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

#Region " FUNCION TEXTO "
    ''' <summary>
    ''' Each call adds another KeyPress handler for Salir, so it is called only once, from _Load.
    ''' </summary>
    Private Sub Texto()
        Label4.Text = "Desde Fecha"
        Label5.Text = "Hasta Fecha"
        FlatCheckBox1.Text = "Título en Todas las Páginas"
        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "&Limpiar"
        '..... Descripciones de Botones .....
        Tool1.SetToolTip(cmdMostrar, "Muestra el Informe en Formato de Impresion")
        Tool1.SetToolTip(cmdLimpiar, "Limpia la pantalla")
        ' ...... SALIR DEL SISTEMA .......
        AddHandler KeyPress, AddressOf Salir
    End Sub
#End Region

#Region " FORMULARIO LOAD "
    ''' <summary>
    ''' Configuraciones runs after Limpiar so the restored window state and colours win. If
    ''' ElriVo.xml is missing or malformed, its exception leaves Load before Label1's font is set.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Texto()
        Limpiar()
        AsignarEventos(Me)
        Configuraciones()
        Label1.Font = New Font("Algerian", 27, FontStyle.Bold)
    End Sub
#End Region

    ''' <summary>
    ''' An empty starting supplier number silently does nothing, but an empty ending number is
    ''' allowed. The filter must be built before infExtractoCuenta reads condicion.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdMostrar.Click
        If TextBox1.Text = "" Then

            Exit Sub
        Else
            If Validaciones() = True Then
                ArmarCondicion()
                infExtractoCuenta()
            End If
        End If
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub
#Region "MANEJOS DE RANGOS "

    ''' <summary>
    ''' Enter (13) moves on to the second date, and an asterisk (42) shows the date control's
    ''' Mensaje. Neither key is marked handled, so the control still receives it.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            Fecha2.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(Fecha1.Mensaje, Nothing)
        End If
    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TextBox1.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(Fecha2.Mensaje, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Arrow keys move focus around a loop. From Fecha1, Up goes to cmdMostrar and Down to Fecha2.
    ''' From Fecha2, Up goes to Fecha1 and Down to TextBox1.
    ''' </summary>
    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                cmdMostrar.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Fecha2.KeyDown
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
        ' An empty end date is replaced with today's short date, so entering only a start date
        ' gives a range that ends today.
        If Fecha2.FechaCadena = "" Then Fecha2.Text = Now.ToShortDateString()
    End Sub


    ''' <summary>
    ''' Each pair is checked only when both sides are filled, and equal values pass. Supplier
    ''' numbers are compared with Val, which reads leading digits. For example, "120" to "35" gives
    ''' 35 &lt; 120, so it is rejected and focus goes to TextBox2. On failure the user is told why
    ''' and focus moves to the offending field.
    ''' </summary>
    Public Function Validaciones() As Boolean
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Mensaje("La fecha debe ser mayor", Nothing)
                Fecha2.Focus()
                Return False
            End If
        End If
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            If Val(TextBox2.Text) < Val(TextBox1.Text) Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....", Nothing)
                TextBox2.Focus()
                Return False
            End If
        End If
        Return True
    End Function


#End Region

#Region " FUNCION ARMAR CONDICION "

    ''' <summary>
    ''' The three branches are mutually exclusive, and with both dates empty condicion stays empty,
    ''' so no date filter is applied. With dates D1 and D2 the filter is O.FECHAVENCIMIENTO &gt;= D1
    ''' 00:00:00 and &lt;= D2 23:59:59, so the whole last day is included.
    ''' </summary>
    Private Sub ArmarCondicion()
        condicion = ""
        condicionProveed = ""

        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion & " AND O.FECHAVENCIMIENTO  >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME)" & _
                                    " AND O.FECHAVENCIMIENTO <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            condicion = condicion & " AND O.FECHAVENCIMIENTO >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion & " AND O.FECHAVENCIMIENTO <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If

    End Sub

#End Region

#Region " ENVIARINFORME "

    ''' <summary>
    ''' The title checkbox travels as a byte, 1 when checked and 0 otherwise. A new viewer and
    ''' report object are created on every call, so each Mostrar click opens another window. The raw
    ''' date strings and both supplier texts are passed alongside the built filter.
    ''' </summary>
    Private Sub infExtractoCuenta()
        Dim chrtodocedula As Byte
        If FlatCheckBox1.Checked = True Then
            chrtodocedula = 1
        Else
            chrtodocedula = 0
        End If
        Ver = New VerInformes
        reporte = New Reportes.InfLiquidacionPORcasaComercial
        reporte.SetDataSource(informe.infLiquidacionPORCasaComercial( _
                                              Fecha1.FechaCadena, _
                                              Fecha2.FechaCadena, _
                                              chrtodocedula, _
                                              condicion, _
                                              condicionProveed, _
                                              tipo, _
                                              TextBox1.Text, _
                                              TextBox2.Text))

        ' DisplayGroupTree False hides the Crystal Reports group tree panel, leaving only the
        ' report page.
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

#End Region


    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        ' Leaving TextBox1 hands it to funcion.descripcion_rango together with Label7 and the
        ' PROVEEDOR lookup names, and shows whatever comes back through Mensaje. TextBox1 pairs
        ' with Label7 and TextBox2 with Label6.
        Mensaje(funcion.descripcion_rango(TextBox1, Label7, "NUMPROVEEDOR", "PROVEEDOR", "LTRIM(RTRIM(APELLIDO))", EmpCodigo), Nothing)
    End Sub

    ''' <summary>
    ''' From TextBox1, Up goes to cmdMostrar and Down goes back to Fecha1.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                cmdMostrar.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Any character missing from StringCadena becomes 0 and is marked handled, so it never reaches
    ''' the box. Enter and the asterisk reach their branches only if StringCadena contains them.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                cmdMostrar.Focus()
            End If
            If KeyAscii = 42 Then
                ' An asterisk opens the PROVEEDOR search dialog. The asterisk itself is then
                ' swallowed and never typed.
                Buscar_Tabla("PROVEEDOR", _
                             "LTRIM(RTRIM(APELLIDO))", "CODPROVEEDOR", _
                             "NUMPROVEEDOR", _
                             "Buscar Casa Comercial", _
                             "",
                             "", _
                             "", _
                             "", _
                             "", _
                             "", _
                             "", _
                             "", _
                             "", _
                             "", _
                             "")
                ' A zero Campo_clave_tablas is treated as no selection, so the box and label keep
                ' their previous values. Otherwise the key goes to Tag, the number to Text and the
                ' description to Label7.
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

    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(funcion.descripcion_rango(TextBox2, Label6, "NUMPROVEEDOR", "PROVEEDOR", "LTRIM(RTRIM(APELLIDO))", EmpCodigo), Nothing)
    End Sub

    ''' <summary>
    ''' Same filtering and search as TextBox1_KeyPress, except that the chosen supplier's
    ''' description goes to Label6.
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
                Buscar_Tabla("PROVEEDOR", _
                             "LTRIM(RTRIM(APELLIDO))", "CODPROVEEDOR", _
                             "NUMPROVEEDOR", _
                             "Buscar Casa Comercial", _
                             "",
                             "", _
                             "", _
                             "", _
                             "", _
                             "", _
                             "", _
                             "", _
                             "", _
                             "", _
                             "")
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

    ''' <summary>
    ''' From TextBox2, Up goes to TextBox1 and Down wraps to Fecha1.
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

    ''' <summary>
    ''' These empty handlers only bind events through Handles and do nothing when raised.
    ''' </summary>
    Private Sub Label2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub

    Private Sub Fecha2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.TextChanged

    End Sub

    Private Sub Label1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub
End Class
End Namespace
