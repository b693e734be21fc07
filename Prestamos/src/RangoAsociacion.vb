' Builds a filtered, ordered association report. The form collects from/to ranges for association,
' department, city and zone numbers and three date ranges, lets the user pick a sort column and
' options, and opens the result in a report viewer. Key handlers filter typed characters and move
' focus on Enter and the arrow keys. On '*' a key handler opens a lookup that fills a box's
' number, its Tag key and a description label. Clicking Mostrar runs Validaciones, then
' ArmarCondicion and ArmarOrden fill the condicion, orden and tipo fields, and infRangoAsociacion
' then reads those fields, so that order must be kept. Window state and gradient colours are read
' from ElriVo.xml on load and written back on closing.
Imports System.Data.SqlClient
Imports System.Windows.forms

Namespace Prestamos
Public Class RangoAsociacion
    Inherits System.Windows.Forms.Form

#Region "Variables"
    Dim SentAsociacion As New SentAsociacion.Asociacion
    Dim newRow1 As DataRow
    Dim i As Integer
    ''' <summary>
    ''' Sort mode set by ArmarOrden: 0 when RadioButton1 (alphabetical) is checked, 1 otherwise; it
    ''' is passed as the last argument of the report call.
    ''' </summary>
    Dim tipo As Integer
    ''' <summary>
    ''' SQL filter text that ArmarCondicion rebuilds on every Mostrar click. Each clause starts with
    ''' AND, so the text is empty when no range is filled and otherwise has to follow an existing
    ''' WHERE condition.
    ''' </summary>
    Dim condicion As String
    ''' <summary>
    ''' Extra sort column from ArmarOrden, starting with a comma when set, e.g. ", RUC", so it is
    ''' appended after another ORDER BY column; it stays empty when the combo holds no matching
    ''' item.
    ''' </summary>
    Dim orden As String
    ''' <summary>
    ''' Names of the two gradient colours as last recorded by ColorChanged; _Closing writes them to
    ''' the Color1 and Color2 keys of the configuration file.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String
#End Region

    ''' <summary>
    ''' Shared by both colour pickers: repaints so OnPaintBackground draws the new gradient, then
    ''' records both colour names, not only the one that changed, so the pair saved on closing
    ''' matches what is shown.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Replaces the default background with a diagonal gradient over the client area, from
    ''' TopLeftColor at the top-left corner to BottomRightColor at the bottom-right.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground( _
            ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim BackpaintGradient As System.Drawing.Brush = Nothing
        ' The LinearGradientBrush constructor throws when the rectangle has zero width or height,
        ' as when the form is minimised; the empty Catch then leaves the background unpainted
        ' instead of raising from the paint path.
        Try
            BackpaintGradient = _
             New System.Drawing.Drawing2D.LinearGradientBrush( _
                Me.ClientRectangle, Me.TopLeftColor.Color, _
                Me.BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)

            e.Graphics.FillRectangle(BackpaintGradient, Me.ClientRectangle)

        Catch
        Finally
            ' The brush holds a GDI+ handle, so it is disposed whether or not the fill succeeded;
            ' the Nothing test covers a constructor that threw.
            If Not BackpaintGradient Is Nothing Then BackpaintGradient.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The gradient is sized from ClientRectangle, so a resize must repaint the whole form;
    ''' otherwise parts painted for the old size can remain next to the newly exposed areas.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml from the folder of the executing assembly. A missing file or a missing
    ''' configuration/Usuario element raises an exception out of Load. Each add node under Usuario
    ''' must have both key and value attributes.
    ''' </summary>
    Private Sub Configuraciones()
        Dim myAssembly As System.Reflection.Assembly
        Dim fileInfo As System.IO.FileInfo
        Dim nodo As Xml.XmlNode
        Const arch_configuraciones As String = "ElriVo.xml"
        ' The file is looked up beside the executing assembly, not in the current directory: an
        ' assembly in folder F gives F\ElriVo.xml.
        myAssembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim vardoc As String = myAssembly.Location
        Dim returnValue As String = vardoc
        returnValue = System.IO.Path.GetDirectoryName(vardoc)
        fileInfo = New System.IO.FileInfo(returnValue + "\" & arch_configuraciones)
        Dim file As New System.Xml.XmlDocument
        file.Load(fileInfo.FullName)
        ' Keys are matched against the form's Name. Name alone holds the window state, and Name
        ' plus Color1 or Color2 holds a colour, so a form named X reads X, XColor1 and XColor2.
        ' Nodes with other keys are ignored, and children that are not add nodes are skipped.
        For Each nodo In file("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Only the exact text 1 maximises; any other value, 0 included, gives a normal
                    ' window.
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    ' Colours are read back by name through Color.FromName, the same form in which
                    ' ColorChanged stores them through Color.Name.
                    Me.TopLeftColor.Color = Drawing.Color.FromName(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    Me.BottomRightColor.Color = Drawing.Color.FromName(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Works like Configuraciones in reverse: it reloads ElriVo.xml, overwrites the value attribute
    ''' of the matching add nodes with the current window state and stored colour names, then saves
    ''' the file in place. Keys absent from the file are not created, so a setting only persists if
    ''' its add node already exists. Load or save errors are not caught here.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim myAssembly As System.Reflection.Assembly
        Dim fileInfo As System.IO.FileInfo
        Dim nodo As Xml.XmlNode
        Const arch_configuraciones As String = "ElriVo.xml"
        myAssembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim vardoc As String = myAssembly.Location
        Dim returnValue As String = vardoc
        returnValue = System.IO.Path.GetDirectoryName(vardoc)
        fileInfo = New System.IO.FileInfo(returnValue + "\" & arch_configuraciones)
        Dim file As New System.Xml.XmlDocument
        file.Load(fileInfo.FullName)
        For Each nodo In file("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' A minimised window and a normal window both save as 0, so the next load
                    ' restores either one as a normal window.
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
        ' Saving rewrites the whole document at the same path, so the file must be writable where
        ' the assembly lives.
        file.Save(fileInfo.FullName)
    End Sub

    ''' <summary>
    ''' Closes the form on Escape (character code 27); it is attached to the form's KeyPress in
    ''' Texto rather than through a Handles clause.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then Me.Close()
    End Sub

    ''' <summary>
    ''' Blanks every range box, its description label and all six date controls; an empty box means
    ''' no limit to both Validaciones and ArmarCondicion.
    ''' </summary>
    Private Sub Limpiar()
        Me.TextBox1.Text = ""
        Me.TextBox2.Text = ""
        Me.Label6.Text = ""
        Me.Label10.Text = ""
        Me.TextBox4.Text = ""
        Me.TextBox3.Text = ""
        Me.Label8.Text = ""
        Me.Label7.Text = ""
        Me.TextBox6.Text = ""
        Me.TextBox5.Text = ""
        Me.Label13.Text = ""
        Me.Label12.Text = ""
        Me.TextBox10.Text = ""
        Me.TextBox9.Text = ""
        Me.Label20.Text = ""
        Me.Label21.Text = ""
        Me.Fecha1.ResetText()
        Me.Fecha2.ResetText()
        Me.Fecha3.ResetText()
        Me.Fecha4.ResetText()
        Me.Fecha5.ResetText()
        Me.Fecha6.ResetText()

        ' The order combo is refilled and set to its first entry, CÓDIGO; any exception here is
        ' swallowed so the rest of the clearing still runs.
        Try
            cargarcombobox()
            Me.FlatComboBox3.SelectedIndex = 0
        Catch ex As Exception
        End Try
        Me.FlatCheckBox1.Checked = True
        Me.CheckBox1.Checked = True
        RadioButton1.Checked = True
        Me.TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Sets all captions and tooltips in code. Which date control sits beside each date caption
    ''' depends on the layout, while ArmarCondicion ties Fecha1/2 to the anniversary date, Fecha5/6
    ''' to the entry date and Fecha3/4 to the closing date.
    ''' </summary>
    Private Sub Texto()
        Me.Label1.Text = "Desde Asociación"
        Me.Label14.Text = "Hasta Asociación"
        Me.Label4.Text = "Desde Departamento"
        Me.Label22.Text = "Hasta Departamento"
        Me.Label3.Text = "Desde Ciudad"
        Me.Label2.Text = "Hasta Ciudad"
        Me.Label11.Text = "Desde Zona"
        Me.Label9.Text = "Hasta Zona"
        Me.Label17.Text = "Desde Fecha de Ingreso"
        Me.Label15.Text = "Hasta Fecha de Ingreso"
        Me.Label5.Text = "Desde Fecha Aniversario"
        Me.Label23.Text = "Hasta Fecha Aniversario"
        Me.Label25.Text = "Desde Fecha de Cierre"
        Me.Label24.Text = "Hasta Fecha Cierre"
        Me.Label16.Text = "Orden"
        Me.FlatCheckBox1.Text = "Título en Todas las Páginas"
        Me.CheckBox1.Text = "Todos los datos"
        Me.RadioButton1.Text = "Orden Alfabético"
        Me.RadioButton2.Text = "Orden Numérico"
        Me.cmdMostrar.Text = "&Mostrar"
        Me.cmdLimpiar.Text = "Li&mpiar"
        Me.Tool1.SetToolTip(cmdMostrar, "Muestra el Informe en Formato de Impresion")
        Me.Tool1.SetToolTip(cmdLimpiar, "Limpia la pantalla")
        ' Escape handling is attached here, so it exists only after Texto has run from _Load.
        AddHandler Me.KeyPress, AddressOf Salir
    End Sub

    ''' <summary>
    ''' Order matters: captions come first, then Limpiar fills the combo and sets the defaults, then
    ''' the shared event setup runs, and Configuraciones comes last so the saved window state and
    ''' colours override anything set before.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Texto()
        Call Limpiar()
        Call Principal.AsignarEventos(Me)
        Call Configuraciones()
    End Sub

    ''' <summary>
    ''' Nothing is built or shown if a range is reversed. Otherwise condicion and orden are rebuilt
    ''' from the current screen before infRangoAsociacion reads them, so values left from an earlier
    ''' click never reach the report.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        If Validaciones() = True Then
            Call ArmarCondicion()
            Call ArmarOrden()
            Call infRangoAsociacion()
        End If
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Call Limpiar()
    End Sub

    ''' <summary>
    ''' Any character not found in Principal.StringCadena is dropped by setting KeyAscii to 0 and
    ''' then e.Handled. Enter, which also has to be in StringCadena, moves along the chain TextBox1,
    ''' 2, 10, 9, 4, 3, 6, 5 and on to the dates. Because filtering comes first, the '*' lookup
    ''' below opens only when StringCadena contains '*'.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(Principal.StringCadena, CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.TextBox2.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            ' The asterisk opens the association lookup, limited to rows of the current company
            ' that are not deleted; the extra column pairs show the RUC and the entry and
            ' anniversary dates in SQL Server style 103, dd/mm/yyyy.
            Buscar_Tabla("ASOCIACION", "DESCRIPCION", "CODASOCIACION", "NUMASOCIACION", "Buscar Asociaciones", "ELIMINADO = 0 AND CODEMPRESA = ", "", "", "RUC", "RUC", "ISNULL(CONVERT(VARCHAR(10),FECHAINGRESO,103),'')", "Ingreso", "ISNULL(CONVERT(VARCHAR(10),FECHAANIVERSARIO,103),'')", "Aniversario", "", "", "")
            ' Campo_clave_tablas is 0 when the lookup returned no choice. Otherwise the internal
            ' key goes to Tag, the visible number to Text and the description to the label, and
            ' the key press is swallowed so no asterisk is typed.
            If Campo_clave_tablas <> 0 Then
                Me.TextBox1.Tag = Campo_clave_tablas
                Me.TextBox1.Text = Campo_numero_tablas
                ' For associations the description is fetched again by key for the current
                ' company, whereas the city, zone and department boxes take
                ' Campo_descripcion_tablas directly.
                Me.Label6.Text = funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", Campo_clave_tablas, EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Same handling as TextBox1 for the upper association bound; Enter continues to TextBox10, the
    ''' lower department bound.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(Principal.StringCadena, CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.TextBox10.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("ASOCIACION", "DESCRIPCION", "CODASOCIACION", "NUMASOCIACION", "Buscar Asociaciones", "ELIMINADO = 0 AND CODEMPRESA = ", "", "", "RUC", "RUC", "ISNULL(CONVERT(VARCHAR(10),FECHAINGRESO,103),'')", "Ingreso", "ISNULL(CONVERT(VARCHAR(10),FECHAANIVERSARIO,103),'')", "Aniversario", "", "", "")
            If Campo_clave_tablas <> 0 Then
                Me.TextBox2.Tag = Campo_clave_tablas
                Me.TextBox2.Text = Campo_numero_tablas
                Me.Label10.Text = funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", Campo_clave_tablas, EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Lower city bound. The city lookup has no extra filter, and its description comes straight
    ''' from Campo_descripcion_tablas.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(Principal.StringCadena, CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.TextBox3.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("CIUDAD", "DESCIUDAD", "CODCIUDAD", "NUMCIUDAD", "Buscar Ciudad", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                Me.TextBox4.Tag = Campo_clave_tablas
                Me.TextBox4.Text = Campo_numero_tablas
                Me.Label8.Text = Campo_descripcion_tablas
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Upper city bound; Enter moves on to TextBox6, the lower zone bound.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(Principal.StringCadena, CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.TextBox6.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("CIUDAD", "DESCIUDAD", "CODCIUDAD", "NUMCIUDAD", "Buscar Ciudad", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                Me.TextBox3.Tag = Campo_clave_tablas
                Me.TextBox3.Text = Campo_numero_tablas
                Me.Label7.Text = Campo_descripcion_tablas
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Lower zone bound, using the zone lookup.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(Principal.StringCadena, CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.TextBox5.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("ZONA", "DESZONA", "CODZONA", "NUMZONA", "Buscar Zona", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                Me.TextBox6.Tag = Campo_clave_tablas
                Me.TextBox6.Text = Campo_numero_tablas
                Me.Label13.Text = Campo_descripcion_tablas
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Upper zone bound; Enter leaves the text boxes for Fecha5, the first date in the chain.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(Principal.StringCadena, CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.Fecha5.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("ZONA", "DESZONA", "CODZONA", "NUMZONA", "Buscar Zona", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                Me.TextBox5.Tag = Campo_clave_tablas
                Me.TextBox5.Text = Campo_numero_tablas
                Me.Label12.Text = Campo_descripcion_tablas
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Lower department bound; Enter goes to TextBox9, the upper department bound.
    ''' </summary>
    Private Sub TextBox10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox10.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(Principal.StringCadena, CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.TextBox9.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("DEPARTAMENTO", "DESDEPARTAMENTO", "CODDEPARTAMENTO", "NUMDEPARTAMENTO", "Buscar Departamento", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                Me.TextBox10.Tag = Campo_clave_tablas
                Me.TextBox10.Text = Campo_numero_tablas
                Me.Label21.Text = Campo_descripcion_tablas
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Upper department bound; Enter jumps to TextBox4, the lower city bound, so departments come
    ''' between associations and cities in the Enter order.
    ''' </summary>
    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(Principal.StringCadena, CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.TextBox4.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("DEPARTAMENTO", "DESDEPARTAMENTO", "CODDEPARTAMENTO", "NUMDEPARTAMENTO", "Buscar Departamento", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                Me.TextBox9.Tag = Campo_clave_tablas
                Me.TextBox9.Text = Campo_numero_tablas
                Me.Label20.Text = Campo_descripcion_tablas
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Date controls get no character filter here. Enter continues the chain Fecha5, 6, 1, 2, 3, 4
    ''' and then the order combo, and '*' shows whatever Mensaje text the control holds.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Me.Fecha2.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(Me.Fecha1.Mensaje, Nothing)
        End If
    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Me.Fecha3.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(Me.Fecha2.Mensaje, Nothing)
        End If
    End Sub

    Private Sub Fecha3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Me.Fecha4.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(Me.Fecha3.Mensaje, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Fecha4 is the last date in the Enter order and passes focus to the order combo.
    ''' </summary>
    Private Sub Fecha4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha4.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Me.FlatComboBox3.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(Me.Fecha4.Mensaje, Nothing)
        End If
    End Sub

    Private Sub Fecha5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha5.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Me.Fecha6.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(Me.Fecha5.Mensaje, Nothing)
        End If
    End Sub

    Private Sub Fecha6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha6.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Me.Fecha1.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(Me.Fecha6.Mensaje, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Enter from the combo goes to the Mostrar button; '*' resets the sort choice to its first
    ''' entry.
    ''' </summary>
    Private Sub FlatComboBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FlatComboBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Me.cmdMostrar.Focus()
        End If
        If KeyAscii = 42 Then
            Me.FlatComboBox3.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' The Up and Down arrows walk the same ring as Enter but wrap around: Up from TextBox1 goes to
    ''' Fecha4 and Down from Fecha4 returns to TextBox1. The order combo is not in this ring.
    ''' Setting Handled keeps the arrow from also acting inside the control.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.Fecha4.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox1.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox10.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox9.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox3.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox4.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox6.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox3.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox5.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox6.Focus()
                e.Handled = True
            Case Keys.Down
                Me.Fecha5.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox10.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox2.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox9.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox9.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox10.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox4.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Among the dates the arrow order matches Enter, Fecha5, 6, 1, 2, 3, 4, so Up from Fecha1
    ''' returns to Fecha6.
    ''' </summary>
    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.Fecha6.Focus()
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
                Me.Fecha3.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.Fecha2.Focus()
                e.Handled = True
            Case Keys.Down
                Me.Fecha4.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.Fecha3.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Up from Fecha5 returns to TextBox5, the upper zone bound, joining the date part of the ring
    ''' to the text boxes.
    ''' </summary>
    Private Sub Fecha5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox5.Focus()
                e.Handled = True
            Case Keys.Down
                Me.Fecha6.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.Fecha5.Focus()
                e.Handled = True
            Case Keys.Down
                Me.Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Runs once the box has validated. funcion.descripcion_rango receives the box, its description
    ''' label, the filter column text, the table and description column, and the company code, and
    ''' any text it returns is shown through Mensaje. The association filter also excludes deleted
    ''' rows, while city, zone and department pass the number column alone.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Mensaje(funcion.descripcion_rango(Me.TextBox1, Me.Label6, "ELIMINADO = 0 AND NUMASOCIACION", "ASOCIACION", "DESCRIPCION", EmpCodigo), Nothing)
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(funcion.descripcion_rango(Me.TextBox2, Me.Label10, "ELIMINADO = 0 AND NUMASOCIACION", "ASOCIACION", "DESCRIPCION", EmpCodigo), Nothing)
    End Sub

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        Mensaje(funcion.descripcion_rango(Me.TextBox4, Me.Label8, "NUMCIUDAD", "CIUDAD", "DESCIUDAD", EmpCodigo), Nothing)
    End Sub

    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Mensaje(funcion.descripcion_rango(Me.TextBox3, Me.Label7, "NUMCIUDAD", "CIUDAD", "DESCIUDAD", EmpCodigo), Nothing)
    End Sub

    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        Mensaje(funcion.descripcion_rango(Me.TextBox6, Me.Label13, "NUMZONA", "ZONA", "DESZONA", EmpCodigo), Nothing)
    End Sub

    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        Mensaje(funcion.descripcion_rango(Me.TextBox5, Me.Label12, "NUMZONA", "ZONA", "DESZONA", EmpCodigo), Nothing)
    End Sub

    Private Sub TextBox9_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.Validated
        Mensaje(funcion.descripcion_rango(Me.TextBox9, Me.Label20, "NUMDEPARTAMENTO", "DEPARTAMENTO", "DESDEPARTAMENTO", EmpCodigo), Nothing)
    End Sub

    Private Sub TextBox10_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.Validated
        Mensaje(funcion.descripcion_rango(Me.TextBox10, Me.Label21, "NUMDEPARTAMENTO", "DEPARTAMENTO", "DESDEPARTAMENTO", EmpCodigo), Nothing)
    End Sub

    ''' <summary>
    ''' Each date control reports its own Mensaje after validation, the same text that '*' shows on
    ''' demand.
    ''' </summary>
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Me.Fecha1.Mensaje, Nothing)
    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Me.Fecha2.Mensaje, Nothing)
    End Sub

    Private Sub Fecha3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha3.Validated
        Mensaje(Me.Fecha3.Mensaje, Nothing)
    End Sub

    Private Sub Fecha4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha4.Validated
        Mensaje(Me.Fecha4.Mensaje, Nothing)
    End Sub

    Private Sub Fecha5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha5.Validated
        Mensaje(Me.Fecha5.Mensaje, Nothing)
    End Sub

    Private Sub Fecha6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha6.Validated
        Mensaje(Me.Fecha6.Mensaje, Nothing)
    End Sub

    ''' <summary>
    ''' Checks the from/to pairs in this order: association, department, city, zone, then the
    ''' anniversary, entry and closing dates. A pair is compared only when both ends are filled, so
    ''' a single bound is always accepted. The first reversed pair shows a message, focuses its
    ''' upper bound and returns False, and the pairs after it are not checked.
    ''' </summary>
    Public Function Validaciones() As Boolean
        If Me.TextBox1.Text.Length <> 0 And Me.TextBox2.Text.Length <> 0 Then
            ' Number bounds are compared as text by the Visual Basic < operator, without
            ' conversion to numbers.
            If Me.TextBox2.Text < Me.TextBox1.Text Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....", Nothing)
                Me.TextBox2.Focus()
                Return False
            End If
        End If
        If Me.TextBox10.Text.Length <> 0 And Me.TextBox9.Text.Length <> 0 Then
            If Me.TextBox9.Text < Me.TextBox10.Text Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....", Nothing)
                Me.TextBox9.Focus()
                Return False
            End If
        End If
        If Me.TextBox4.Text.Length <> 0 And Me.TextBox3.Text.Length <> 0 Then
            If Me.TextBox3.Text < Me.TextBox4.Text Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....", Nothing)
                Me.TextBox3.Focus()
                Return False
            End If
        End If
        If Me.TextBox6.Text.Length <> 0 And Me.TextBox5.Text.Length <> 0 Then
            If Me.TextBox5.Text < Me.TextBox6.Text Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....", Nothing)
                Me.TextBox5.Focus()
                Return False
            End If
        End If
        ' Dates are tested for presence through FechaCadena but compared through FechaDate.
        If Me.Fecha1.FechaCadena <> "" And Me.Fecha2.FechaCadena <> "" Then
            If Me.Fecha2.FechaDate < Me.Fecha1.FechaDate Then
                Mensaje("La fecha debe ser mayor", Nothing)
                Me.Fecha2.Focus()
                Return False
            End If
        End If
        If Me.Fecha5.FechaCadena <> "" And Me.Fecha6.FechaCadena <> "" Then
            If Me.Fecha6.FechaDate < Me.Fecha5.FechaDate Then
                Mensaje("La fecha debe ser mayor", Nothing)
                Me.Fecha6.Focus()
                Return False
            End If
        End If
        If Me.Fecha3.FechaCadena <> "" And Me.Fecha4.FechaCadena <> "" Then
            If Me.Fecha4.FechaDate < Me.Fecha3.FechaDate Then
                Mensaje("La fecha debe ser mayor", Nothing)
                Me.Fecha4.Focus()
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Rebuilds condicion from scratch. For each of the seven ranges exactly one case applies: both
    ''' bounds give &gt;= and &lt;=, only the lower gives &gt;=, only the upper gives &lt;=, and
    ''' both empty adds nothing. For example, TextBox1 = 5 with TextBox2 empty adds AND
    ''' A.NUMASOCIACION &gt;= '5'. The aliases A, D, CI and Z must match those of the query this
    ''' text is inserted into.
    ''' </summary>
    Private Sub ArmarCondicion()
        Me.condicion = ""
        If Me.TextBox1.Text.Length <> 0 And Me.TextBox2.Text.Length <> 0 Then
            ' Single quotes in typed text are doubled before being placed inside SQL quotes, so
            ' a'b becomes 'a''b'.
            Me.condicion = Me.condicion + "AND A.NUMASOCIACION >= '" & Replace(Me.TextBox1.Text, "'", "''") & "' AND A.NUMASOCIACION <= '" & Replace(Me.TextBox2.Text, "'", "''") & "' "
        End If
        If Me.TextBox1.Text.Length <> 0 And Me.TextBox2.Text.Length = 0 Then
            Me.condicion = Me.condicion + "AND A.NUMASOCIACION >= '" & Replace(Me.TextBox1.Text, "'", "''") & "'"
        End If
        If Me.TextBox1.Text.Length = 0 And Me.TextBox2.Text.Length <> 0 Then
            Me.condicion = Me.condicion + "AND A.NUMASOCIACION <= '" & Replace(Me.TextBox2.Text, "'", "''") & "' "
        End If
        If Me.TextBox10.Text.Length <> 0 And Me.TextBox9.Text.Length <> 0 Then
            Me.condicion = Me.condicion + "AND D.NUMDEPARTAMENTO >= '" & Replace(Me.TextBox10.Text, "'", "''") & "' AND D.NUMDEPARTAMENTO <= '" & Replace(Me.TextBox9.Text, "'", "''") & "' "
        End If
        If Me.TextBox10.Text.Length <> 0 And Me.TextBox9.Text.Length = 0 Then
            Me.condicion = Me.condicion + "AND D.NUMDEPARTAMENTO >= '" & Replace(Me.TextBox10.Text, "'", "''") & "'"
        End If
        If Me.TextBox10.Text.Length = 0 And Me.TextBox9.Text.Length <> 0 Then
            Me.condicion = Me.condicion + "AND D.NUMDEPARTAMENTO <= '" & Replace(Me.TextBox9.Text, "'", "''") & "' "
        End If
        If Me.TextBox4.Text.Length <> 0 And Me.TextBox3.Text.Length <> 0 Then
            Me.condicion = Me.condicion + "AND CI.NUMCIUDAD >= '" & Replace(Me.TextBox4.Text, "'", "''") & "' AND CI.NUMCIUDAD <= '" & Replace(Me.TextBox3.Text, "'", "''") & "' "
        End If
        If Me.TextBox4.Text.Length <> 0 And Me.TextBox3.Text.Length = 0 Then
            Me.condicion = Me.condicion + "AND CI.NUMCIUDAD >= '" & Replace(Me.TextBox4.Text, "'", "''") & "'"
        End If
        If Me.TextBox4.Text.Length = 0 And Me.TextBox3.Text.Length <> 0 Then
            Me.condicion = Me.condicion + "AND CI.NUMCIUDAD <= '" & Replace(Me.TextBox3.Text, "'", "''") & "' "
        End If
        If Me.TextBox6.Text.Length <> 0 And Me.TextBox5.Text.Length <> 0 Then
            Me.condicion = Me.condicion + "AND Z.NUMZONA >= '" & Replace(Me.TextBox6.Text, "'", "''") & "' AND Z.NUMZONA <= '" & Replace(Me.TextBox5.Text, "'", "''") & "' "
        End If
        If Me.TextBox6.Text.Length <> 0 And Me.TextBox5.Text.Length = 0 Then
            Me.condicion = Me.condicion + "AND Z.NUMZONA >= '" & Replace(Me.TextBox6.Text, "'", "''") & "'"
        End If
        If Me.TextBox6.Text.Length = 0 And Me.TextBox5.Text.Length <> 0 Then
            Me.condicion = Me.condicion + "AND Z.NUMZONA <= '" & Replace(Me.TextBox5.Text, "'", "''") & "' "
        End If
        ' Date ranges cover whole days: the lower bound is taken at 00:00:00 and the upper at
        ' 23:59:59, so any time on the upper day up to that second still matches. FechaCadena goes
        ' into the text as it stands, so it has to be a format that SQL Server's CAST to DATETIME
        ' accepts under the server's date settings.
        If Me.Fecha1.FechaCadena <> "" And Me.Fecha2.FechaCadena <> "" Then
            Me.condicion = Me.condicion + "AND CAST(A.FECHAANIVERSARIO AS DATETIME)  >= CAST('" & Me.Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) AND CAST(A.FECHAANIVERSARIO AS DATETIME) <= CAST('" & Me.Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If
        If Me.Fecha1.FechaCadena <> "" And Me.Fecha2.FechaCadena = "" Then
            Me.condicion = Me.condicion + "AND CAST(A.FECHAANIVERSARIO AS DATETIME) >= CAST('" & Me.Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) "
        End If
        If Me.Fecha1.FechaCadena = "" And Me.Fecha2.FechaCadena <> "" Then
            Me.condicion = Me.condicion + "AND CAST(A.FECHAANIVERSARIO AS DATETIME) <= CAST('" & Me.Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If
        ' Fecha5 and Fecha6 filter the entry date, FECHAINGRESO.
        If Me.Fecha5.FechaCadena <> "" And Me.Fecha6.FechaCadena <> "" Then
            Me.condicion = Me.condicion + "AND CAST(A.FECHAINGRESO AS DATETIME)  >= CAST('" & Me.Fecha5.FechaCadena & " 00:00:00 ' AS DATETIME) AND CAST(A.FECHAINGRESO AS DATETIME) <= CAST('" & Me.Fecha6.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If
        If Me.Fecha5.FechaCadena <> "" And Me.Fecha6.FechaCadena = "" Then
            Me.condicion = Me.condicion + "AND CAST(A.FECHAINGRESO AS DATETIME) >= CAST('" & Me.Fecha5.FechaCadena & " 00:00:00 ' AS DATETIME) "
        End If
        If Me.Fecha5.FechaCadena = "" And Me.Fecha6.FechaCadena <> "" Then
            Me.condicion = Me.condicion + "AND CAST(A.FECHAINGRESO AS DATETIME) <= CAST('" & Me.Fecha6.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If
        ' Fecha3 and Fecha4 filter the closing date, FECHACIERRE.
        If Me.Fecha3.FechaCadena <> "" And Me.Fecha4.FechaCadena <> "" Then
            Me.condicion = Me.condicion + "AND CAST(A.FECHACIERRE AS DATETIME)  >= CAST('" & Me.Fecha3.FechaCadena & " 00:00:00 ' AS DATETIME) AND CAST(A.FECHACIERRE AS DATETIME) <= CAST('" & Me.Fecha4.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If
        If Me.Fecha3.FechaCadena <> "" And Me.Fecha4.FechaCadena = "" Then
            Me.condicion = Me.condicion + "AND CAST(A.FECHACIERRE AS DATETIME) >= CAST('" & Me.Fecha3.FechaCadena & " 00:00:00 ' AS DATETIME) "
        End If
        If Me.Fecha3.FechaCadena = "" And Me.Fecha4.FechaCadena <> "" Then
            Me.condicion = Me.condicion + "AND CAST(A.FECHACIERRE AS DATETIME) <= CAST('" & Me.Fecha4.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If
    End Sub

    ''' <summary>
    ''' Maps the combo text to a column name and the radio choice to tipo. The two branches differ
    ''' only for CÓDIGO: alphabetical order uses NUMASOCIACION and numeric order uses
    ''' ORDENASOCIACION. The other five choices give the same column either way, with the date
    ''' choices using their ORDENFECHA columns rather than the raw dates.
    ''' </summary>
    Private Sub ArmarOrden()
        Me.orden = ""
        If Me.RadioButton1.Checked = True Then
            ' Select Case compares the selected item with exact strings, accents included, so the
            ' captions in cargarcombobox must match these cases; an unmatched item, or no
            ' selection, leaves orden empty.
            Select Case Me.FlatComboBox3.SelectedItem
                Case "CÓDIGO"
                    Me.orden = ", NUMASOCIACION"
                Case "RUC"
                    Me.orden = ", RUC"
                Case "DESCRIPCIÓN"
                    Me.orden = ", DESCRIPCION"
                Case "FECHA DE INGRESO"
                    Me.orden = ", ORDENFECHAINGRESO"
                Case "FECHA DE ANIVERSARIO"
                    Me.orden = ", ORDENFECHAANIVERSARIO"
                Case "FECHA DE CIERRE"
                    Me.orden = ", ORDENFECHACIERRE"
            End Select
            Me.tipo = 0
        Else
            Select Case Me.FlatComboBox3.SelectedItem
                Case "CÓDIGO"
                    Me.orden = ", ORDENASOCIACION"
                Case "RUC"
                    Me.orden = ", RUC"
                Case "DESCRIPCIÓN"
                    Me.orden = ", DESCRIPCION"
                Case "FECHA DE INGRESO"
                    Me.orden = ", ORDENFECHAINGRESO"
                Case "FECHA DE ANIVERSARIO"
                    Me.orden = ", ORDENFECHAANIVERSARIO"
                Case "FECHA DE CIERRE"
                    Me.orden = ", ORDENFECHACIERRE"
            End Select
            Me.tipo = 1
        End If
    End Sub

    ''' <summary>
    ''' Creates a new viewer and a new report on each call, binds the data returned by
    ''' informe.infRangoAsociacion and shows the viewer maximised while this form stays open.
    ''' </summary>
    Private Sub infRangoAsociacion()
        Dim todos As Byte
        Dim todo_pag As Byte

        If Me.CheckBox1.Checked = True Then
            todos = 0
        Else
            todos = 1
        End If

        If Me.FlatCheckBox1.Checked = True Then
            todo_pag = 1
        Else
            todo_pag = 0
        End If
        Ver = New VerInformes
        Principal.reporte = New Reportes.infRangoAsociacion
        Principal.reporte.SetDataSource(informe.infRangoAsociacion(RTrim(Me.Label6.Text), RTrim(Me.Label10.Text), RTrim(Me.Label21.Text), RTrim(Me.Label20.Text), Me.Label8.Text, Me.Label7.Text, Me.Label13.Text, Me.Label12.Text, Me.Fecha5.FechaCadena, Me.Fecha6.FechaCadena, Me.Fecha1.FechaCadena, Me.Fecha2.FechaCadena, Me.Fecha3.FechaCadena, Me.Fecha4.FechaCadena, todo_pag, Me.condicion, Me.orden, todos, Me.tipo))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        ' The report created above is kept in Principal.reporte and set as this viewer's source.
        Ver.MyCrystalReportViewer1.ReportSource = Principal.reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()

    End Sub

    ''' <summary>
    ''' Clears the list first so repeated Limpiar calls do not add duplicates. The six captions are
    ''' the exact strings ArmarOrden matches, and index 0, CÓDIGO, is the default chosen by Limpiar
    ''' and by '*'.
    ''' </summary>
    Private Sub cargarcombobox()
        Me.FlatComboBox3.Items.Clear()
        Me.FlatComboBox3.Items.Add("CÓDIGO")
        Me.FlatComboBox3.Items.Add("RUC")
        Me.FlatComboBox3.Items.Add("DESCRIPCIÓN")
        Me.FlatComboBox3.Items.Add("FECHA DE INGRESO")
        Me.FlatComboBox3.Items.Add("FECHA DE ANIVERSARIO")
        Me.FlatComboBox3.Items.Add("FECHA DE CIERRE")
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

End Class
End Namespace
