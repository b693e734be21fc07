' Builds a client listing report filtered by client number range, entry date range, active or
' inactive status and sort order, on a form painted with a diagonal two-colour gradient. Load runs
' Texto, Limpiar, AsignarEventos and then Configuraciones, which reads the window state and
' colours from ElriVo.xml; closing writes the same entries back. Each range box accepts '*' to
' open a lookup, and Enter or the arrow keys move focus along a fixed chain. Mostrar runs
' Validaciones, then ArmarCondicion and ArmarOrden fill the condicion, orden and tipo fields,
' which infRangoCliente passes with the description labels to the report data source.
Imports System.ComponentModel
Imports System.Xml
Namespace Prestamos
Public Class RangoCliente
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Repaints so the new gradient shows, and keeps each colour as its Color.Name text in Color1
    ''' and Color2 for _Closing to write back. That text is a known name such as Red, or hex ARGB
    ''' digits for an unnamed colour.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub
    ''' <summary>
    ''' Replaces the normal background with a gradient across the whole client area, from
    ''' TopLeftColor at the top-left corner to BottomRightColor at the bottom-right. Any exception
    ''' while building or filling the brush is swallowed, so a failed paint leaves the background
    ''' unpainted instead of stopping the form. The brush is disposed in Finally whether or not the
    ''' fill succeeded.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim b As Brush
        Try
            ' Create a brush that has the gradient colors from the TopLeftColor to BottomRightColor.
            b = New System.Drawing.Drawing2D.LinearGradientBrush(ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            ' Fill the background of the control with the brush that has our gradient colors.
            e.Graphics.FillRectangle(b, ClientRectangle)
        Catch
        Finally
            If b IsNot Nothing Then
                b.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' The gradient is sized to ClientRectangle at paint time, so a full repaint on every resize
    ''' stretches it to the new size.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Refresh()
    End Sub
    ''' <summary>
    ''' Reads ElriVo.xml from the folder of the executing assembly. XmlResolver = Nothing stops the
    ''' document from fetching external resources. A missing file, a missing configuration/Usuario
    ''' element, or an add element without key or value throws.
    ''' </summary>
    Private Sub Configuraciones()
        Dim asm As System.Reflection.Assembly
        Dim strAssemblyFilepath As String
        Dim asmDIR As System.IO.FileInfo
        Dim configNode As XmlNode

        ' The path comes from the folder of the running assembly, not the current directory, so
        ' _Closing writes to the same file that is read here.
        asm = Reflection.Assembly.GetExecutingAssembly()
        strAssemblyFilepath = asm.Location
        Dim asmDIR2 As String = strAssemblyFilepath
        asmDIR2 = System.IO.Path.GetDirectoryName(strAssemblyFilepath)
        asmDIR = New System.IO.FileInfo(asmDIR2 + "\ElriVo.xml")

        Dim xConfgDoc As XmlDocument
        xConfgDoc = New XmlDocument()
        xConfgDoc.XmlResolver = Nothing
        xConfgDoc.Load(asmDIR.FullName)

        ' Only add children of configuration/Usuario are read, and other keys are ignored. Keys
        ' are matched against this form's Name, so a form named RangoCliente reads RangoCliente
        ' for the window state, and RangoClienteColor1 and RangoClienteColor2 for the colours.
        For Each configNode In _
           xConfgDoc("configuration")("Usuario")
            If configNode.Name = "add" Then
                If configNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString() Then
                    ' Only the exact text 1 maximizes; any other value gives a normal window.
                    If configNode.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If configNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString() + "Color1" Then
                    ' Colours are stored by name (the hex ARGB value for a colour without a name) and
                    ' rebuilt with ColorDesdeNombre, matching what ColorChanged keeps in Color1 and Color2.
                    TopLeftColor.Color = ColorDesdeNombre(configNode.Attributes.GetNamedItem("value").Value.ToString())
                End If
                If configNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString() + "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(configNode.Attributes.GetNamedItem("value").Value.ToString())
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Mirrors Configuraciones: it reloads the file, updates the value attribute of each existing
    ''' add entry whose key matches this form's Name, then saves. Keys not already in the file are
    ''' not created, so a form without entries keeps nothing across sessions.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim asm As System.Reflection.Assembly
        Dim strAssemblyFilepath As String
        Dim asmDIR As System.IO.FileInfo
        Dim configNode As XmlNode

        asm = Reflection.Assembly.GetExecutingAssembly()
        strAssemblyFilepath = asm.Location
        Dim asmDIR2 As String = strAssemblyFilepath
        asmDIR2 = System.IO.Path.GetDirectoryName(strAssemblyFilepath)
        asmDIR = New System.IO.FileInfo(asmDIR2 + "\ElriVo.xml")

        Dim xConfgDoc As XmlDocument
        xConfgDoc = New XmlDocument()
        xConfgDoc.XmlResolver = Nothing
        xConfgDoc.Load(asmDIR.FullName)

        For Each configNode In _
           xConfgDoc("configuration")("Usuario")
            If configNode.Name = "add" Then
                If configNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString() Then
                    ' Maximized is stored as 1, and any other state, minimized included, as 0,
                    ' which Configuraciones reads back as a normal window.
                    If Me.WindowState = FormWindowState.Maximized Then
                        configNode.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        configNode.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If configNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString() + "Color1" Then
                    configNode.Attributes.GetNamedItem("value").Value = Color1
                End If
                If configNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString() + "Color2" Then
                    configNode.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' The whole document is written back, so entries for other keys are kept as they were
        ' loaded.
        xConfgDoc.Save(asmDIR.FullName)
    End Sub
    Private Sub Salir(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' 27 is the Escape character. Texto attaches this handler to Me.KeyPress, so it closes the
        ' form for key presses raised on the form itself.
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then Me.Close()
    End Sub
    ''' <summary>
    ''' Resets every range box and description label, both dates, the sort list, the status check
    ''' boxes and the order option, then puts focus on the first client box. It runs at load and
    ''' from the Limpiar button.
    ''' </summary>
    Private Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        Label6.Text = ""
        Label10.Text = ""
        TextBox6.Text = ""
        TextBox5.Text = ""
        TextBox8.Text = ""
        TextBox7.Text = ""
        TextBox10.Text = ""
        TextBox9.Text = ""
        Label13.Text = ""
        Label12.Text = ""
        Label18.Text = ""
        Label17.Text = ""
        Label22.Text = ""
        Label21.Text = ""
        Fecha1.ResetText()
        Fecha2.ResetText()
        ' Refills the sort list and selects index 1 (APELLIDO) as the default. Any exception from
        ' either step is ignored, so the rest of the reset still runs.
        Try : cargarcombobox() : FlatComboBox3.SelectedIndex = 1 : Catch ex As Exception : End Try
        FlatCheckBox1.Checked = True

        CheckBox1.Checked = True 'todos los datos
        CheckBox2.Checked = True
        CheckBox3.Checked = True
        RadioButton1.Checked = True
        TextBox1.Focus()


    End Sub
    ''' <summary>
    ''' Sets the Spanish captions and tooltips and attaches Salir to the form's KeyPress. It is
    ''' called only from _Load, so Salir is attached once.
    ''' </summary>
    Private Sub Texto()
        Label1.Text = "Desde Cliente"
        Label14.Text = "Hasta Cliente"
        Label11.Text = "Desde Departamento"
        Label9.Text = "Hasta Departamento"
        Label15.Text = "Desde Ciudad"
        Label4.Text = "Hasta Ciudad"
        Label20.Text = "Desde Zona"
        Label19.Text = "Hasta Zona"
        Label5.Text = "Desde Fecha de Ingreso"
        Label23.Text = "Hasta Fecha de Ingreso"
        Label16.Text = "Orden"
        FlatCheckBox1.Text = "Título en Todas las Páginas"

        CheckBox1.Text = "Todos los datos"
        CheckBox2.Text = "Activo"
        CheckBox3.Text = "Inactivo"
        GroupBox1.Text = "Estado"

        RadioButton1.Text = "Orden Alfabético"
        RadioButton2.Text = "Orden Numerico"
        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "Li&mpiar"
        Tool1.SetToolTip(Me.cmdMostrar, "Muestra el Informe en Formato de Impresion")
        Tool1.SetToolTip(Me.cmdLimpiar, "Limpia la pantalla")
        AddHandler Me.KeyPress, AddressOf Salir
    End Sub
    ''' <summary>
    ''' Captions come first, then the cleared defaults, then AsignarEventos(Me), and last the window
    ''' state and gradient colours read from ElriVo.xml. A missing or malformed file makes
    ''' Configuraciones throw here, during load.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Texto()
        Limpiar()
        AsignarEventos(Me)
        Configuraciones()
    End Sub
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        ' The filters are built only when Validaciones passes. ArmarCondicion and ArmarOrden must
        ' run before infRangoCliente because it reads the condicion, orden and tipo fields they
        ' set.
        If Validaciones() = True Then
            ArmarCondicion()
            ArmarOrden()
            infRangoCliente()
        End If
    End Sub
    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub
    ''' <summary>
    ''' Client from box. A key is kept only when its character appears in StringCadena; otherwise
    ''' KeyAscii becomes 0 and the key is dropped. So '*' (42) opens the lookup only if StringCadena
    ''' contains it, and Enter (13) moves to TextBox2.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox2.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("PRESTAMOCLIENTE", "APELLIDO", "CODCLIENTE", "NUMCLIENTE", "Buscar Socios", " ELIMINADO = 0 AND CODEMPRESA = ", "", "", "NOMBRE", "Nombre", "CONVERT(VARCHAR(10),FECHAINGRESO,103)", "Ingreso", "RUC", "RUC", "", "", "")
            ' A nonzero Campo_clave_tablas means a row was picked: its key goes to Tag and its
            ' number to Text. The label gets the client's surname and name, read again through
            ' funcion.Descripcion_Tabla. Setting KeyAscii to 0 then makes the star Handled, so it
            ' is never typed.
            If Campo_clave_tablas <> 0 Then
                TextBox1.Tag = CType(Campo_clave_tablas, String) 'clave
                TextBox1.Text = Campo_numero_tablas 'valor numérico
                Label6.Text = funcion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "PRESTAMOCLIENTE", "CODCLIENTE", Campo_clave_tablas, EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Client to box. It follows the same rules as TextBox1, except that Enter moves to Fecha1 and
    ''' the name is shown in Label10.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha1.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("PRESTAMOCLIENTE", "APELLIDO", "CODCLIENTE", "NUMCLIENTE", "Buscar Socios", " ELIMINADO = 0 AND CODEMPRESA = ", "", "", "NOMBRE", "Nombre", "CONVERT(VARCHAR(10),FECHAINGRESO,103)", "Ingreso", "RUC", "RUC", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox2.Tag = CType(Campo_clave_tablas, String) 'clave
                TextBox2.Text = Campo_numero_tablas 'valor numérico
                Label10.Text = funcion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "PRESTAMOCLIENTE", "CODCLIENTE", Campo_clave_tablas, EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Department box whose description goes in Label12. Here the '*' test sits inside the Else
    ''' branch, but the effect matches the client boxes, because a star not found in StringCadena is
    ''' already dropped. The label takes Campo_descripcion_tablas directly, and Enter moves to
    ''' TextBox8.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox8.Focus()
            End If
            If KeyAscii = 42 Then
                Buscar_Tabla("DEPARTAMENTO", "DESDEPARTAMENTO", "CODDEPARTAMENTO", "NUMDEPARTAMENTO", "Buscar Departamento", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox5.Tag = CType(Campo_clave_tablas, String) 'clave
                    TextBox5.Text = Campo_numero_tablas 'valor numérico
                    Label12.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Department box that starts the second chain: Enter goes to TextBox5, and a picked row fills
    ''' Label13.
    ''' </summary>
    Private Sub TextBox6_KeyPress1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox5.Focus()
            End If
            If KeyAscii = 42 Then
                Buscar_Tabla("DEPARTAMENTO", "DESDEPARTAMENTO", "CODDEPARTAMENTO", "NUMDEPARTAMENTO", "Buscar Departamento", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox6.Tag = CType(Campo_clave_tablas, String) 'clave
                    TextBox6.Text = Campo_numero_tablas 'valor numérico
                    Label13.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' City box whose picked row fills Label17; Enter moves to TextBox10.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox10.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("CIUDAD", "DESCIUDAD", "CODCIUDAD", "NUMCIUDAD", "Buscar Ciudad", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox7.Tag = CType(Campo_clave_tablas, String) 'clave
                TextBox7.Text = Campo_numero_tablas 'valor numérico
                Label17.Text = Campo_descripcion_tablas
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' City box whose picked row fills Label18; Enter moves to TextBox7.
    ''' </summary>
    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox7.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("CIUDAD", "DESCIUDAD", "CODCIUDAD", "NUMCIUDAD", "Buscar Ciudad", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox8.Tag = CType(Campo_clave_tablas, String) 'clave
                TextBox8.Text = Campo_numero_tablas 'valor numérico
                Label18.Text = Campo_descripcion_tablas
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Zone box whose picked row fills Label21. Enter moves to Fecha1, which ends the department,
    ''' city and zone chain.
    ''' </summary>
    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha1.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("ZONA", "DESZONA", "CODZONA", "NUMZONA", "Buscar Zona", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox9.Tag = CType(Campo_clave_tablas, String) 'clave
                TextBox9.Text = Campo_numero_tablas 'valor numérico
                Label21.Text = Campo_descripcion_tablas
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Zone box whose picked row fills Label22; Enter moves to TextBox9.
    ''' </summary>
    Private Sub TextBox10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox10.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox9.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("ZONA", "DESZONA", "CODZONA", "NUMZONA", "Buscar Zona", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox10.Tag = CType(Campo_clave_tablas, String) 'clave
                TextBox10.Text = Campo_numero_tablas 'valor numérico
                Label22.Text = Campo_descripcion_tablas
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Enter moves on to Fecha2, and '*' shows the date control's own Mensaje text. Handled is
    ''' never set, so every key still reaches the control.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Fecha2.Focus()
        End If

        If KeyAscii = 42 Then
            Mensaje(Me.Fecha1.Mensaje, Nothing)
        End If
    End Sub
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' Enter after the last date jumps to the Mostrar button.
        If KeyAscii = 13 Then Me.cmdMostrar.Focus()
        If KeyAscii = 42 Then
            Mensaje(Me.Fecha2.Mensaje, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' '*' picks index 0 (DNI) and Enter goes to Mostrar. Handled is not set, so the star still
    ''' reaches the combo box.
    ''' </summary>
    Private Sub FlatComboBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FlatComboBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then Me.cmdMostrar.Focus()
        If KeyAscii = 42 Then Me.FlatComboBox3.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Up and Down move around a ring: TextBox1, TextBox2, Fecha1, Fecha2 and back to TextBox1.
    ''' Setting Handled stops the control from also acting on the arrow.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha2.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub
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
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox6.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox8.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' TextBox6 heads the second chain: TextBox6, TextBox5, TextBox8, TextBox7, TextBox10,
    ''' TextBox9, Fecha1. Up from TextBox6 leaves that chain for TextBox2.
    ''' </summary>
    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox5.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox8.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox10.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox8.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox7.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' Down from this zone box joins the first ring at Fecha1. Up from Fecha1 goes to TextBox2, so
    ''' the arrows give no way back into this chain.
    ''' </summary>
    Private Sub TextBox9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox9.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox10.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox10.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox7.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox9.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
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
    ''' <summary>
    ''' When focus leaves the box, funcion.descripcion_rango gets the box, its description label,
    ''' the filter column text, the table and the description expression. Whatever text it returns
    ''' is passed to Mensaje. The client filter text carries ELIMINADO = 0.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Mensaje(funcion.descripcion_rango(TextBox1, Label6, "ELIMINADO = 0 AND NUMCLIENTE", "PRESTAMOCLIENTE", "RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", EmpCodigo))
    End Sub
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(funcion.descripcion_rango(TextBox2, Label10, "ELIMINADO = 0 AND NUMCLIENTE", "PRESTAMOCLIENTE", "RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", EmpCodigo))
    End Sub
    ''' <summary>
    ''' Department, city and zone boxes pass only their number column, with no ELIMINADO condition
    ''' in the text.
    ''' </summary>
    Private Sub TextBox5_Validated1(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        Mensaje(funcion.descripcion_rango(TextBox5, Label12, "NUMDEPARTAMENTO", "DEPARTAMENTO", "DESDEPARTAMENTO", EmpCodigo))
    End Sub
    Private Sub TextBox6_Validated1(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        Mensaje(funcion.descripcion_rango(TextBox6, Label13, "NUMDEPARTAMENTO", "DEPARTAMENTO", "DESDEPARTAMENTO", EmpCodigo))
    End Sub
    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        Mensaje(funcion.descripcion_rango(TextBox7, Label17, "NUMCIUDAD", "CIUDAD", "DESCIUDAD", EmpCodigo))
    End Sub
    Private Sub TextBox8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.Validated
        Mensaje(funcion.descripcion_rango(TextBox8, Label18, "NUMCIUDAD", "CIUDAD", "DESCIUDAD", EmpCodigo))
    End Sub
    Private Sub TextBox9_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.Validated
        Mensaje(funcion.descripcion_rango(TextBox9, Label21, "NUMZONA", "ZONA", "DESZONA", EmpCodigo))
    End Sub
    Private Sub TextBox10_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.Validated
        Mensaje(funcion.descripcion_rango(TextBox10, Label22, "NUMZONA", "ZONA", "DESZONA", EmpCodigo))
    End Sub
    ''' <summary>
    ''' Once focus leaves the date control, shows whatever message it holds about its own content.
    ''' </summary>
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Me.Fecha1.Mensaje, Nothing)
    End Sub
    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Me.Fecha2.Mensaje, Nothing)
    End Sub
    ''' <summary>
    ''' When both ends of a client or date range are filled and the to end is below the from end,
    ''' this returns False and moves focus to the to box; a half-filled range passes. Client numbers
    ''' compare by Val, so from 15 and to 9 fails while from 9 and to 15 passes. Dates compare as
    ''' FechaDate only when both FechaCadena values are non-empty. Department, city and zone boxes
    ''' are not checked.
    ''' </summary>
    Public Function Validaciones() As Boolean
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            If Val(TextBox2.Text) < Val(TextBox1.Text) Then
                Mensaje("El Hasta no puede ser menor al Desde. Favor Verifique...", Nothing)
                TextBox2.Focus()
                Return False
            End If
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Mensaje("La FechaHasta debe ser mayor", Nothing)
                Fecha2.Focus()
                Return False
            End If
        End If
        Return True
    End Function
    Dim i As Integer
    ''' <summary>
    ''' tipo is set in ArmarOrden: 0 for alphabetic order and 1 otherwise.
    ''' </summary>
    Dim tipo As Integer
    ''' <summary>
    ''' condicion and orden are rebuilt on every Mostrar click and read by infRangoCliente. Color1
    ''' and Color2 hold the colour names from ColorChanged for _Closing.
    ''' </summary>
    Dim condicion, orden, Color1, Color2 As String
    ''' <summary>
    ''' Turns box text into a number for the SQL text. Val reads leading digits and stops at the
    ''' first other character, so 12abc gives 12 and non-numeric text gives 0. The invariant culture
    ''' writes any decimal point as a dot, whatever the regional settings.
    ''' </summary>
    Private Function NumeroSql(ByVal texto As String) As String
        Return Val(texto).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function
    ''' <summary>
    ''' Builds condicion from the client number range, the entry date range and the status boxes.
    ''' Every clause starts with AND and the pieces are simply concatenated, so the result can only
    ''' follow another condition. Department, city and zone ranges add nothing here; only their
    ''' labels reach the report.
    ''' </summary>
    Private Sub ArmarCondicion()
        condicion = ""
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            ' Both ends filled gives an inclusive range. NUMCLIENTE is cast to numeric, so 9
            ' compares below 10 instead of comparing as text. With only one end filled the bound
            ' is one-sided, and with neither filled nothing is added.
            condicion = condicion + "AND CAST(PC.NUMCLIENTE AS numeric) >= " + NumeroSql(TextBox1.Text) + " AND CAST(PC.NUMCLIENTE AS numeric) <= " + NumeroSql(TextBox2.Text) + " "
        End If
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length = 0 Then
            condicion = condicion + "AND CAST(PC.NUMCLIENTE AS numeric) >= " + NumeroSql(TextBox1.Text) + " "
        End If
        If TextBox1.Text.Length = 0 And TextBox2.Text.Length <> 0 Then
            condicion = condicion + "AND CAST(PC.NUMCLIENTE AS numeric) <= " + NumeroSql(TextBox2.Text) + " "
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            ' The from date is widened to midnight and the to date to 23:59:59, so every entry
            ' made on the last day is included.
            condicion = condicion + "AND CAST(PC.FECHAINGRESO AS DATETIME)  >= CAST('" + Fecha1.FechaCadena + " 00:00:00' AS DATETIME) AND CAST(PC.FECHAINGRESO AS DATETIME) <= CAST('" + Fecha2.FechaCadena + " 23:59:59' AS DATETIME) "
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            condicion = condicion + "AND CAST(PC.FECHAINGRESO AS DATETIME) >= CAST('" + Fecha1.FechaCadena + " 00:00:00' AS DATETIME) "
        End If
        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion + "AND CAST(PC.FECHAINGRESO AS DATETIME) <= CAST('" + Fecha2.FechaCadena + " 23:59:59' AS DATETIME) "
        End If
        ' Unchecking both status boxes is treated as active only: CheckBox2 is ticked again, and
        ' the user also sees this on screen.
        If CheckBox2.Checked = False And CheckBox3.Checked = False Then  'Si ambos estado NO estan tildado se los pone tildado
            CheckBox2.Checked = True
        End If
        ' Active clients are stored as ACTIVO = 1 and inactive ones as ACTIVO = 0 (the client screen and its delete).
        If CheckBox2.Checked = True And CheckBox3.Checked = False Then 'tildado activos
            condicion = condicion & "AND PC.ACTIVO = 1"
        ElseIf CheckBox2.Checked = False And CheckBox3.Checked = True Then 'tildado inactivos
            condicion = condicion & "AND PC.ACTIVO = 0"
        End If

    End Sub
    ''' <summary>
    ''' Maps the sort list text to a report column, with a leading comma so it extends another sort
    ''' list. No selection, or an unknown text, leaves orden empty. Both branches choose the same
    ''' column; only tipo differs, 0 for alphabetic and 1 for numeric order.
    ''' </summary>
    Private Sub ArmarOrden()
        orden = ""
        If RadioButton1.Checked = True Then
            Select Case FlatComboBox3.SelectedItem
                Case "DNI"
                    orden = ", NUMCLIENTE"
                Case "APELLIDO"
                    orden = ", CLIENTE"
                Case "FECHA DE INGRESO"
                    orden = ", ORDENFECHAINGRESO"
            End Select
            tipo = 0
        Else
            Select Case FlatComboBox3.SelectedItem
                Case "DNI"
                    orden = ", NUMCLIENTE"
                Case "APELLIDO"
                    orden = ", CLIENTE"
                Case "FECHA DE INGRESO"
                    orden = ", ORDENFECHAINGRESO"
            End Select
            tipo = 1
        End If
    End Sub
    'Informes
    Private Sub infRangoCliente()
        Dim todos, Ins As Byte
        If CheckBox1.Checked = True Then
            todos = 0 'todos los datos
        Else
            todos = 1
        End If
        If FlatCheckBox1.Checked = True Then
            Ins = 1
        Else
            Ins = 0
        End If
        ' A new viewer and a new report are created on each click, so each Mostrar opens another
        ' maximized window instead of refreshing an earlier one.
        Ver = New VerInformes
        reporte = New Reportes.infRangoCliente
        ' The description labels are passed as from/to pairs in Enter order. The client names from
        ' TextBox1 and TextBox2 are RTrim'd first. Then come Label13/Label12 for
        ' TextBox6/TextBox5, Label18/Label17 for TextBox8/TextBox7 and Label22/Label21 for
        ' TextBox10/TextBox9. The dates go as their text.
        reporte.SetDataSource(informe.infRangoCliente(RTrim(Me.Label6.Text), RTrim(Me.Label10.Text), Me.Label13.Text, Me.Label12.Text, Me.Label18.Text, Me.Label17.Text, Me.Label22.Text, Me.Label21.Text, Fecha1.FechaCadena, Fecha2.FechaCadena, Ins, condicion, orden, todos, tipo))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub
    ''' <summary>
    ''' Clears the list before adding, so calling this again from Limpiar never duplicates entries.
    ''' The item texts must match the Case strings in ArmarOrden exactly, and index 1 is the default
    ''' that Limpiar selects.
    ''' </summary>
    Private Sub cargarcombobox()
        Me.FlatComboBox3.Items.Clear()
        Me.FlatComboBox3.Items.Add("DNI")
        Me.FlatComboBox3.Items.Add("APELLIDO")
        Me.FlatComboBox3.Items.Add("FECHA DE INGRESO")


    End Sub
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub
    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub
    Private Sub TextBox6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged

    End Sub
    Private Sub Fecha1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha1.TextChanged

    End Sub
    Private Sub Fecha2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha2.TextChanged

    End Sub
End Class
End Namespace
