' Collects the filters for the infRangoPagare report and opens it in a report viewer: an
' association number range, an emission date range, a client number range, status checkboxes, a
' sort choice and a title option. On load it sets captions, clears the fields and then applies the
' window state and gradient colours saved in ElriVo.xml, which _Closing writes back. Clicking
' cmdMostrar runs Validaciones, then ArmarCondicion and ArmarOrden fill the shared fields
' condicion and tipo, which infRangoContrato passes with the raw inputs to
' Principal.informe.infRangoPagare. Keyboard handlers move focus along a fixed chain of fields,
' open lookups on '*' and close the form on Escape.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace Prestamos
Public Class RangoPagare
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Sort type set by ArmarOrden: 0 when RadioButton1 is checked, otherwise 1. It reaches the
    ''' report query as a Byte.
    ''' </summary>
    Private tipo As Integer
    ''' <summary>
    ''' SQL filter rebuilt on every cmdMostrar click by ArmarCondicion and read by infRangoContrato,
    ''' so it must be built before the report is opened.
    ''' </summary>
    Private condicion As String
    Private orden As String
    ''' <summary>
    ''' Colour names are set only in ColorChanged; _Closing copies them into the XML file.
    ''' </summary>
    Private Color1 As String
    Private Color2 As String

    ''' <summary>
    ''' Handles both colour pickers. Refresh repaints the gradient at once, and the names are kept
    ''' so _Closing can store them.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString


    End Sub

    ''' <summary>
    ''' Replaces the default background with a diagonal gradient from TopLeftColor to
    ''' BottomRightColor across the client area. LinearGradientBrush throws when the rectangle has
    ''' zero width or height, as when the form is minimized, so the Catch returns and leaves the
    ''' background unpainted.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim linearBrush As Brush = Nothing
        Try
            linearBrush = New LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(linearBrush, Me.ClientRectangle)
        Catch
            Return
        Finally
            ' The brush is still Nothing if its constructor threw, so it is checked before
            ' Dispose; Finally runs on the early Return too.
            If (Not (linearBrush) Is Nothing) Then
                linearBrush.Dispose()
            End If

        End Try

    End Sub

    ''' <summary>
    ''' A gradient depends on the client rectangle, so the whole form is repainted on resize instead
    ''' of only the newly exposed strip.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml from the executable's folder, not the working directory. Only "add" nodes
    ''' under configuration/Usuario count. Each one must carry key and value attributes, or
    ''' GetNamedItem returns Nothing and the read throws. Keys that are absent leave the designer
    ''' defaults in place.
    ''' </summary>
    Private Sub Configuraciones()
        Dim application As System.Reflection.Assembly
        application = System.Reflection.Assembly.GetExecutingAssembly
        Dim info As New System.IO.FileInfo((System.IO.Path.GetDirectoryName(application.Location) + "\ElriVo.xml"))
        Dim doc As New Xml.XmlDocument
        doc.Load(info.FullName)
        Dim AppSetting As Xml.XmlNode
        Dim xNodo As Xml.XmlNode
        ' The indexers return the first child element with that name. The file must have a
        ' configuration root with a Usuario child, or xNodo is Nothing and the loop throws.
        xNodo = doc("configuration")("Usuario")
        For Each AppSetting In xNodo
            If (AppSetting.Name = "add") Then
                ' The key equal to the form name holds the window state: "1" maximizes, any other
                ' value gives a normal window.
                If AppSetting.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then

                    If AppSetting.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized

                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                ' The colour keys are the form name plus a suffix, for example
                ' "RangoPagareColor1". The value is a colour name, or a hex ARGB value for a
                ' colour without a name, and is read back with ColorDesdeNombre.
                If AppSetting.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    TopLeftColor.Color = ColorDesdeNombre(AppSetting.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If AppSetting.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(AppSetting.Attributes.GetNamedItem("value").Value.ToString)

                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Walks the same nodes as Configuraciones and overwrites the values of matching keys with the
    ''' current state. Only keys already present in the file are updated; no add node is created, so
    ''' a key missing from the file is never saved.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim application As System.Reflection.Assembly
        application = System.Reflection.Assembly.GetExecutingAssembly
        Dim info As New System.IO.FileInfo((System.IO.Path.GetDirectoryName(application.Location) + "\ElriVo.xml"))
        Dim doc As New Xml.XmlDocument
        doc.Load(info.FullName)
        Dim AppSetting As Xml.XmlNode
        Dim xNodo As Xml.XmlNode
        xNodo = doc("configuration")("Usuario")
        'cargar los nodos
        For Each AppSetting In xNodo
            If (AppSetting.Name = "add") Then
                If AppSetting.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        ' Stored as "1" or "0", the same values Configuraciones tests for.
                        AppSetting.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        AppSetting.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If AppSetting.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    ' Color1 and Color2 hold the names set by the last ColorChanged event.
                    AppSetting.Attributes.GetNamedItem("value").Value = Color1
                End If
                If AppSetting.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    AppSetting.Attributes.GetNamedItem("value").Value = Color2
                End If

            End If
        Next
        ' The file is rewritten in place while the form is still closing.
        doc.Save(info.FullName)
    End Sub

    ''' <summary>
    ''' Attached to the form's KeyPress in Texto rather than by a Handles clause. Code 27 is Escape.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Restores every filter to its default: empty ranges and labels, reset dates, alphabetical
    ''' order, both "both" status boxes checked and the title on every page. Focus ends on the first
    ''' date field.
    ''' </summary>
    Private Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        Me.Label6.Text = ""
        Me.Label10.Text = ""
        Me.RadioButton1.Checked = True
        Fecha1.ResetText()
        Fecha2.ResetText()
        Me.txtDesdeSocio.Text = ""
        Me.txtHastaSocio.Text = ""
        Me.lblDesdeSocio.Text = ""
        Me.lblHastaSocio.Text = ""
        Me.chkAnuladosYActivos.Checked = True
        Me.chkVigentesYEntregados.Checked = True
        Me.FlatCheckBox1.Checked = True
        Fecha1.Focus()

    End Sub
    ''' <summary>
    ''' Called once from _Load; calling it again would attach Salir a second time and run it twice
    ''' per key.
    ''' </summary>
    Private Sub Texto()
        Me.FlatCheckBox1.Text = "Título en Todas las Páginas"
        Me.RadioButton1.Text = "Orden Alfabético"
        Me.RadioButton2.Text = "Orden Numerico"
        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "Li&mpiar"
        Tool1.SetToolTip(cmdMostrar, "Muestra el Informe en Formato de Impresion")
        Tool1.SetToolTip(cmdLimpiar, "Limpia la pantalla")
        AddHandler Me.KeyPress, AddressOf Me.Salir

    End Sub
    ''' <summary>
    ''' Order matters: captions and defaults come first so that Configuraciones, which runs last,
    ''' can override the designer window state and colours with the saved ones.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Texto()
        Limpiar()
        Principal.AsignarEventos(Me)
        Configuraciones()

    End Sub
    ''' <summary>
    ''' Validaciones stops everything on the first bad range. Otherwise condicion and tipo are
    ''' rebuilt before infRangoContrato reads them.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        If Validaciones() Then
            ArmarCondicion()
            ArmarOrden()
            infRangoContrato()
        End If
    End Sub
    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub
    ''' <summary>
    ''' Any character not found in Principal.StringCadena is zeroed first and so swallowed. Enter
    ''' (13) and '*' (42) therefore only act when that string contains them. Enter moves to
    ''' TextBox2, and '*' opens the association lookup for the company.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(Principal.StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox2.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            MdBuscador.Buscar_Tabla("ASOCIACION", "DESCRIPCION", "CODASOCIACION", "NUMASOCIACION", "Buscar Asociaciones", "ELIMINADO = 0 AND CODEMPRESA = ", _
             "", "", "RUC", "RUC", "ISNULL(CONVERT(VARCHAR(10),FECHAINGRESO,103),'')", "Fecha de Ingreso", "ISNULL(CONVERT(VARCHAR(10),FECHAANIVERSARIO,103),'')", _
             "Fecha de Aniversario", "", "", "")
            ' A nonzero key means a row was picked. Tag keeps the key, Text shows its number and
            ' Label6 its description. A zero key leaves the box as it was.
            If CDbl(MdBuscador.Campo_clave_tablas) <> 0 Then
                TextBox1.Tag = MdBuscador.Campo_clave_tablas
                TextBox1.Text = MdBuscador.Campo_numero_tablas
                Me.Label6.Text = Principal.funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", MdBuscador.Campo_clave_tablas, Principal.EmpCodigo)
            End If
            ' Zeroing the code keeps the '*' itself out of the text box.
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Same filter and lookup as TextBox1 for the upper association bound; Enter moves on to Fecha1
    ''' and the description goes to Label10.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(Principal.StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha1.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            MdBuscador.Buscar_Tabla("ASOCIACION", "DESCRIPCION", "CODASOCIACION", "NUMASOCIACION", "Buscar Asociaciones", "ELIMINADO = 0 AND CODEMPRESA = ", _
             "", "", "RUC", "RUC", "ISNULL(CONVERT(VARCHAR(10),FECHAINGRESO,103),'')", "Fecha de Ingreso", "ISNULL(CONVERT(VARCHAR(10),FECHAANIVERSARIO,103),'')", _
             "Fecha de Aniversario", "", "", "")
            If CDbl(MdBuscador.Campo_clave_tablas) <> 0 Then
                TextBox2.Tag = MdBuscador.Campo_clave_tablas
                TextBox2.Text = MdBuscador.Campo_numero_tablas
                Me.Label10.Text = Principal.funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", MdBuscador.Campo_clave_tablas, Principal.EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Date fields have no character filter. Enter moves to Fecha2, and '*' passes Fecha1.Mensaje
    ''' to Principal.Mensaje. e.Handled is not set, so the key still reaches the control.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Fecha2.Focus()
        End If
        If KeyAscii = 42 Then
            Principal.Mensaje(Fecha1.Mensaje, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Enter moves from the end date to the first client field.
    ''' </summary>
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            txtDesdeSocio.Focus()
        End If
        If KeyAscii = 42 Then
            Principal.Mensaje(Fecha2.Mensaje, Nothing)
        End If
    End Sub
    Private Sub Fecha4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            cmdMostrar.Focus()
        End If
        If KeyAscii = 42 Then
            Principal.Mensaje(Fecha2.Mensaje, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Arrow keys follow the chain TextBox1, TextBox2, Fecha1, Fecha2, txtDesdeSocio,
    ''' txtHastaSocio, cmdMostrar. From TextBox1 both Up and Down go to TextBox2. Setting Handled
    ''' stops the control's own arrow handling.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha2.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub Fecha2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha1.Focus()
                e.Handled = True
            Case Keys.Down
                txtDesdeSocio.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub Fecha3_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Up
                txtDesdeSocio.Focus()
                e.Handled = True
            Case Keys.Down
                cmdMostrar.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' On leaving the box, descripcion_rango gets the box, its label, the filter prefix, the table,
    ''' the column and the company code. Its returned string goes to Principal.Mensaje.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Principal.Mensaje(Principal.funcion.descripcion_rango(TextBox1, Me.Label6, "ELIMINADO = 0 AND NUMASOCIACION", "ASOCIACION", "DESCRIPCION", CStr(Principal.EmpCodigo)), Nothing)
    End Sub
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Principal.Mensaje(Principal.funcion.descripcion_rango(TextBox2, Me.Label10, "ELIMINADO = 0 AND NUMASOCIACION", "ASOCIACION", "DESCRIPCION", CStr(Principal.EmpCodigo)), Nothing)
    End Sub

    ''' <summary>
    ''' On leaving the field, the date control's Mensaje text is passed to Principal.Mensaje.
    ''' </summary>
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Principal.Mensaje(Fecha1.Mensaje, Nothing)
    End Sub
    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Principal.Mensaje(Fecha2.Mensaje, Nothing)
    End Sub

    ''' <summary>
    ''' Public; returns False at the first failing check and moves focus to the upper-bound control.
    ''' A range with either side empty is not checked. The client range is not checked here.
    ''' </summary>
    Public Function Validaciones() As Boolean
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            ' Numeric values are compared as numbers; other values are compared as strings.
            Dim menor As Boolean
            If IsNumeric(TextBox1.Text) And IsNumeric(TextBox2.Text) Then
                ' Example: from "9" to "10" passes, since 10 is not below 9. Compared as strings,
                ' "10" sorts before "9" and would be rejected.
                menor = CDbl(TextBox2.Text) < CDbl(TextBox1.Text)
            Else
                menor = TextBox2.Text < TextBox1.Text
            End If
            If menor Then
                Principal.Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....", Nothing)
                TextBox2.Focus()
                Return False
            End If
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            ' Compared only when both dates are filled; equal dates pass.
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Principal.Mensaje("La fecha debe ser mayor", Nothing)
                Fecha2.Focus()
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' The company term is always first, so every report is limited to Principal.EmpCodigo. Each
    ''' later term starts with AND and is appended only when its inputs are filled. The P and S
    ''' aliases must match the query this text is appended to.
    ''' </summary>
    Private Sub ArmarCondicion()
        condicion = ""
        condicion = " P.CODEMPRESA = " & Principal.EmpCodigo & " "

        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            ' The start date is widened to 00:00:00 and the end date to 23:59:59, so every note
            ' issued on the last day is included.
            condicion = condicion & "AND CAST(P.FECHAEMISION AS DATETIME) " & _
            " >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) AND CAST(P.FECHAEMISION AS DATETIME) <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            condicion = condicion & "AND CAST(P.FECHAEMISION AS DATETIME) >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion & "AND CAST(P.FECHAEMISION AS DATETIME) <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If
        ' Client numbers are quoted as text, with single quotes doubled by Replace so a quote
        ' typed into the box stays inside the literal.
        If txtDesdeSocio.Text.Length <> 0 And txtHastaSocio.Text.Length <> 0 Then
            condicion = condicion & "AND S.NUMCLIENTE >= '" & Replace(txtDesdeSocio.Text, "'", "''") & "' AND S.NUMCLIENTE <= '" & Replace(txtHastaSocio.Text, "'", "''") & "' "
        End If
        If txtDesdeSocio.Text.Length <> 0 And txtHastaSocio.Text.Length = 0 Then
            condicion = condicion & "AND S.NUMCLIENTE >= '" & Replace(txtDesdeSocio.Text, "'", "''") & "' "
        End If
        If txtDesdeSocio.Text.Length = 0 And txtHastaSocio.Text.Length <> 0 Then
            condicion = condicion & "AND S.NUMCLIENTE <= '" & Replace(txtHastaSocio.Text, "'", "''") & "' "
        End If

        ' The "both" boxes add no term, so both states are reported. Each specific box that is
        ' checked adds its own term, and the terms combine with AND.
        If Me.chkAnuladosYActivos.Checked = True Then
        End If
        If Me.chkActivos.Checked = True Then
            ' A NULL ANULADO counts as active, and a NULL ENTREGADO as pending, in the vigentes
            ' term below.
            condicion = condicion & "AND (P.ANULADO = 0 OR P.ANULADO IS NULL) "
        End If
        If Me.chkAnulados.Checked = True Then
            condicion = condicion & "AND P.ANULADO = 1 "
        End If
        If Me.chkVigentesYEntregados.Checked = True Then
        End If
        If Me.chkVigentes.Checked = True Then
            condicion = condicion & "AND (P.ENTREGADO = 0 OR P.ENTREGADO IS NULL) "
        End If
        If Me.chkEntregados.Checked = True Then
            condicion = condicion & "AND P.ENTREGADO = 1 "
        End If
        ' condicion always holds the company term by now, so the WHERE prefix is always added.
        If condicion <> "" Then
            condicion = " WHERE " & condicion
        End If

    End Sub
    ''' <summary>
    ''' Only the order type reaches the report, through tipo; orden is cleared but not filled.
    ''' </summary>
    Private Sub ArmarOrden()
        orden = ""
        If Me.RadioButton1.Checked = True Then
            tipo = 0
        Else
            tipo = 1
        End If
    End Sub

    ''' <summary>
    ''' Builds a new viewer and report on every click and stores them in the shared Principal.Ver
    ''' and Principal.reporte, replacing any earlier references. The labels, trimmed, pass the
    ''' association descriptions; the dates and client numbers go as typed, together with titulo,
    ''' condicion and tipo, which is 0 or 1 and so fits CByte.
    ''' </summary>
    Private Sub infRangoContrato()
        Dim titulo As Byte
        If FlatCheckBox1.Checked = True Then
            titulo = 1
        Else
            titulo = 0
        End If
        Principal.Ver = New VerInformes
        Principal.reporte = New Reportes.infRangoPagare()
        Principal.reporte.SetDataSource(Principal.informe.infRangoPagare(RTrim(Label6.Text), RTrim(Label10.Text), Fecha1.FechaCadena, Fecha2.FechaCadena, txtDesdeSocio.Text, txtHastaSocio.Text, titulo, condicion, CByte(tipo)))
        Principal.Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Principal.Ver.MyCrystalReportViewer1.ReportSource = Principal.reporte
        Principal.Ver.WindowState = FormWindowState.Maximized
        ' Show is not modal, so this form stays usable while the report is open.
        Principal.Ver.Show()
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub txtHastaSocio_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHastaSocio.TextChanged

    End Sub

    ''' <summary>
    ''' Same filter as the association boxes. Enter moves to cmdMostrar, and '*' opens the client
    ''' lookup; the label then shows the trimmed surname and name.
    ''' </summary>
    Private Sub txtHastaSocio_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtHastaSocio.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(Principal.StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                cmdMostrar.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            MdBuscador.Buscar_Tabla("PRESTAMOCLIENTE", "APELLIDO", "CODCLIENTE", "NUMCLIENTE", "Buscar Cliente", "ELIMINADO = 0 AND CODEMPRESA = ", _
                    "", "", "NOMBRE", "Nombre", "CONVERT(VARCHAR(10),FECHAINGRESO,103)", "Ingreso", "NUMCLIENTE", "Cliente Nº", "", "", "")
            If CDbl(MdBuscador.Campo_clave_tablas) <> 0 Then
                txtHastaSocio.Tag = MdBuscador.Campo_clave_tablas
                txtHastaSocio.Text = MdBuscador.Campo_numero_tablas
                lblHastaSocio.Text = Principal.funcion.Descripcion_Tabla("RTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "PRESTAMOCLIENTE", "CODCLIENTE", MdBuscador.Campo_clave_tablas, Principal.EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtHastaSocio_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtHastaSocio.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                txtDesdeSocio.Focus()
                e.Handled = True
            Case Keys.Down
                cmdMostrar.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.TextChanged

    End Sub

    Private Sub txtDesdeSocio_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDesdeSocio.TextChanged

    End Sub

    ''' <summary>
    ''' Up returns to Fecha2 and Down goes to txtHastaSocio.
    ''' </summary>
    Private Sub txtDesdeSocio_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDesdeSocio.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha2.Focus()
                e.Handled = True
            Case Keys.Down
                txtHastaSocio.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Lower client bound: Enter moves to txtHastaSocio, and '*' fills the box, its Tag and
    ''' lblDesdeSocio from the chosen client.
    ''' </summary>
    Private Sub txtDesdeSocio_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDesdeSocio.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(Principal.StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                txtHastaSocio.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            MdBuscador.Buscar_Tabla("PRESTAMOCLIENTE", "APELLIDO", "CODCLIENTE", "NUMCLIENTE", "Buscar Cliente", "ELIMINADO = 0 AND CODEMPRESA = ", _
                  "", "", "NOMBRE", "Nombre", "CONVERT(VARCHAR(10),FECHAINGRESO,103)", "Ingreso", "NUMCLIENTE", "Cliente Nº", "", "", "")
            If CDbl(MdBuscador.Campo_clave_tablas) <> 0 Then
                txtDesdeSocio.Tag = MdBuscador.Campo_clave_tablas
                txtDesdeSocio.Text = MdBuscador.Campo_numero_tablas
                lblDesdeSocio.Text = Principal.funcion.Descripcion_Tabla("RTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "PRESTAMOCLIENTE", "CODCLIENTE", MdBuscador.Campo_clave_tablas, Principal.EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub

    ''' <summary>
    ''' On leaving the box, validacion_codigo_tabla_dependiente gets cmdMostrar, the box, its label,
    ''' the key column, table, display expression, filter prefix and company code. Its returned
    ''' string goes to Principal.Mensaje.
    ''' </summary>
    Private Sub txtDesdeSocio_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDesdeSocio.Validated
        Principal.Mensaje(Principal.funcion.validacion_codigo_tabla_dependiente(cmdMostrar, txtDesdeSocio, lblDesdeSocio, "CODCLIENTE", "PRESTAMOCLIENTE", "RTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "ELIMINADO = 0 AND NUMCLIENTE", CStr(Principal.EmpCodigo)), Nothing)
    End Sub

    Private Sub txtHastaSocio_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHastaSocio.Validated
        Principal.Mensaje(Principal.funcion.validacion_codigo_tabla_dependiente(cmdMostrar, txtHastaSocio, lblHastaSocio, "CODCLIENTE", "PRESTAMOCLIENTE", "RTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "ELIMINADO = 0 AND NUMCLIENTE", CStr(Principal.EmpCodigo)), Nothing)
    End Sub
End Class
End Namespace
