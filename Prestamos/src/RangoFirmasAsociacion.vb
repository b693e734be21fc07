' A Windows Forms screen that collects filters for a report of signatures by association and shows
' it in a report viewer. The filters are an association number range, a start-date range and a
' due-date range. On load it sets captions, clears the inputs and restores the window state and
' gradient colours from an XML file beside the assembly; on closing it writes them back to that
' file. Pressing Mostrar runs Validaciones, then ArmarCondicion and ArmarOrden, which fill the
' condicion and tipo fields. infRangoFirmas then reads those fields to build the report, so that
' order must be kept.
Namespace Prestamos
Public Class RangoFirmasAsociacion

	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

#Region " Windows Form Designer generated code "
   

    ''' <summary>
    ''' Sort flag for the report: 0 when RadioButton1 (alphabetical) is checked, otherwise 1; set by
    ''' ArmarOrden and passed as a Byte.
    ''' </summary>
    Private tipo As Integer
    ''' <summary>
    ''' SQL filter text rebuilt by ArmarCondicion on every Mostrar click; empty when no filter is
    ''' filled in.
    ''' </summary>
    Private condicion As String
    Private orden As String
    ''' <summary>
    ''' Colour names captured by ColorChanged and written back to the XML file by _Closing; they
    ''' stay Nothing until a ColorChanged event has run.
    ''' </summary>
    Private Color1 As String
    Private Color2 As String


    ''' <summary>
    ''' Repaints so the background gradient uses the new colours, then stores each colour's Name so
    ''' _Closing can save it.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub
    ''' <summary>
    ''' Paints the background as a diagonal gradient from TopLeftColor to BottomRightColor instead
    ''' of the default fill. The empty Catch means any failure to build the brush, such as a
    ''' zero-size client area, only skips painting. The Finally block disposes the brush in every
    ''' case.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim mode As System.Drawing.Drawing2D.LinearGradientMode = System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal
        Dim BackBrush As Brush = Nothing
        Try
            BackBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, mode)
            e.Graphics.FillRectangle(BackBrush, Me.ClientRectangle)
        Catch
        Finally
            If Not BackBrush Is Nothing Then
                BackBrush.Dispose()
            End If

        End Try
    End Sub
#End Region
    ''' <summary>
    ''' The gradient geometry depends on ClientRectangle, so the whole form is repainted on resize
    ''' rather than only the newly exposed area.
    ''' </summary>
    Private Sub _Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Refresh()
    End Sub


    ''' <summary>
    ''' Reads ElriVo.xml from the assembly folder. Under configuration/Usuario, the "add" entries
    ''' whose key is this form's name set the window state: "1" means maximized and any other value
    ''' means normal. The keys with Color1 and Color2 appended give the colour names.
    ''' </summary>
    Private Sub Configuraciones()
        Dim ArchXML As IO.FileInfo
        Dim archivoxml As New Xml.XmlDocument
        Dim nodo As Xml.XmlNode
        ' The file is looked up in the folder of the executing assembly; XmlDocument.Load throws
        ' if it is absent, and this runs from the Load handler.
        Dim ubica As String = Reflection.Assembly.GetExecutingAssembly.Location
        ubica = IO.Path.GetDirectoryName(ubica)
        ArchXML = New IO.FileInfo(ubica & "\ElriVo.xml")
        archivoxml.Load(ArchXML.FullName)

        ' Walks the child nodes of configuration/Usuario, acting only on "add" elements; each such
        ' element needs a key attribute, and a matching one needs a value attribute. Three keys
        ' are recognised: the form's Name for the window state, and Name & "Color1" or Name &
        ' "Color2" for the colours. Example: for a form named RangoFirmasAsociacion, key
        ' "RangoFirmasAsociacionColor1" sets TopLeftColor.
        For Each nodo In archivoxml("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    ' Color.FromName resolves the stored name, so the saved value must be a colour
                    ' name the framework recognises.
                    Me.TopLeftColor.Color = System.Drawing.Color.FromName(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    Me.BottomRightColor.Color = System.Drawing.Color.FromName(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' Mirror of Configuraciones: reloads the same file, overwrites only the values of existing
    ''' matching "add" entries and saves it back. Entries missing from the file are not created, so
    ''' a setting with no entry is never persisted.
    ''' </summary>
    Private Sub _Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        Dim ArchXML As IO.FileInfo
        Dim archivoxml As New Xml.XmlDocument
        Dim nodo As Xml.XmlNode
        Dim ubica As String = Reflection.Assembly.GetExecutingAssembly.Location
        ubica = IO.Path.GetDirectoryName(ubica)
        ArchXML = New IO.FileInfo(ubica & "\ElriVo.xml")
        archivoxml.Load(ArchXML.FullName)

        For Each nodo In archivoxml("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Only Maximized is stored as "1"; Normal and Minimized both become "0", so a
                    ' minimized form reopens in normal size.
                    If Me.WindowState = System.Windows.Forms.FormWindowState.Maximized Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If

                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    nodo.Attributes.GetNamedItem("value").Value = Me.Color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    nodo.Attributes.GetNamedItem("value").Value = Me.Color2
                End If
            End If
        Next

        ' Saves over the same path it loaded, replacing the whole document.
        archivoxml.Save(ArchXML.FullName)
    End Sub
    'Salir
    Private Sub Salir(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 27 Then Me.Close()
    End Sub
    'limpiar
    Private Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        Label6.Text = ""
        Label10.Text = ""
        RadioButton1.Checked = True
        Fecha1.ResetText()
        Fecha2.ResetText()
        Fecha4.ResetText()
        Fecha3.ResetText()
        TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Sets every caption and tooltip in code and wires the Escape handler, so it must run once
    ''' before the user interacts with the form.
    ''' </summary>
    Private Sub Texto()
        Label1.Text = "Desde Asociación"
        Label14.Text = "Hasta Asociación"
        Label5.Text = "Desde Fecha Inicio"
        Label23.Text = "Hasta Fecha Inicio"
        Label3.Text = "Hasta Fecha Vencimiento"
        Label2.Text = "Desde Fecha Vencimiento"
        FlatCheckBox1.Text = "Título en Todas las Páginas"
        RadioButton1.Text = "Orden Alfabético"
        RadioButton2.Text = "Orden Numerico"
        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "Li&mpiar"
        Tool1.SetToolTip(cmdMostrar, "Muestra el Informe en Formato de Impresion")
        Tool1.SetToolTip(cmdLimpiar, "Limpia la pantalla")

        AddHandler Me.KeyPress, AddressOf Salir
    End Sub

    'load
    Private Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Texto()
        Limpiar()
        Prestamos.Principal.AsignarEventos(Me)
        Configuraciones()

    End Sub

    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        ' Validation comes first; ArmarCondicion and ArmarOrden then fill the fields that
        ' infRangoFirmas reads, so the report never runs with a stale condition.
        If Validaciones = True Then
            ArmarCondicion()
            ArmarOrden()
            infRangoFirmas()
        End If
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub

    ''' <summary>
    ''' Any key whose character is not in Prestamos.Principal.StringCadena is cancelled by setting
    ''' KeyAscii to 0 and marking the event handled. Enter moves focus to TextBox2. An asterisk (42)
    ''' opens the association search, which can only happen if StringCadena contains "*". A nonzero
    ''' key from the search stores that key in Tag, the number in the text and the description in
    ''' Label6; a zero key leaves them unchanged. The asterisk itself is always swallowed.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(Prestamos.Principal.StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox2.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            MdBuscador.Buscar_Tabla("ASOCIACION", "DESCRIPCION", "CODASOCIACION", "NUMASOCIACION", "Buscar Asociaciones", "ELIMINADO = 0 AND CODEMPRESA = ", "", "", "RUC", "RUC", "ISNULL(CONVERT(VARCHAR(10),FECHAINGRESO,103),'')", "Fecha de Ingreso", "ISNULL(CONVERT(VARCHAR(10),FECHAANIVERSARIO,103),'')", "Fecha de Aniversario", "", "", "")

            If CDbl(MdBuscador.Campo_clave_tablas) <> 0 Then
                TextBox1.Tag = MdBuscador.Campo_clave_tablas
                TextBox1.Text = MdBuscador.Campo_numero_tablas
                Label6.Text = funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", MdBuscador.Campo_clave_tablas, Prestamos.Principal.EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same filtering and asterisk search as TextBox1_KeyPress, but it fills TextBox2 and Label10,
    ''' and Enter moves to Fecha1.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha1.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            MdBuscador.Buscar_Tabla("ASOCIACION", "DESCRIPCION", "CODASOCIACION", "NUMASOCIACION", "Buscar Asociaciones", "ELIMINADO = 0 AND CODEMPRESA = ", "", "", "RUC", "RUC", "ISNULL(CONVERT(VARCHAR(10),FECHAINGRESO,103),'')", "Fecha de Ingreso", "ISNULL(CONVERT(VARCHAR(10),FECHAANIVERSARIO,103),'')", "Fecha de Aniversario", "", "", "")

            If CDbl(MdBuscador.Campo_clave_tablas) <> 0 Then
                TextBox2.Tag = MdBuscador.Campo_clave_tablas
                TextBox2.Text = MdBuscador.Campo_numero_tablas
                Label10.Text = funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", MdBuscador.Campo_clave_tablas, Prestamos.Principal.EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter advances the chain Fecha1, Fecha2, Fecha3, Fecha4, cmdMostrar. An asterisk shows the
    ''' control's own Mensaje text. The key is never marked handled here.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            Fecha2.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(Fecha1.Mensaje)
        End If
    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            Fecha3.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(Fecha2.Mensaje)
        End If
    End Sub
    Private Sub Fecha3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            Fecha4.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(Fecha3.Mensaje)
        End If
    End Sub

    Private Sub Fecha4_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha4.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            cmdMostrar.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(Fecha4.Mensaje)
        End If
    End Sub

    ''' <summary>
    ''' Up and Down move through the six inputs as a ring: TextBox1, TextBox2, Fecha1, Fecha2,
    ''' Fecha3, Fecha4. Up from TextBox1 wraps to Fecha4, and Down from Fecha4 wraps to TextBox1.
    ''' Setting Handled stops the control from also acting on the arrow key.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha4.Focus()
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
                Fecha3.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha2.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha4.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub Fecha4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha3.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' After leaving the box, passes it and its paired label to funcion.descripcion_rango with the
    ''' association filter and company code, and shows whatever text comes back.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Mensaje(funcion.descripcion_rango(TextBox1, Label6, "ELIMINADO = 0 AND NUMASOCIACION", "ASOCIACION", "DESCRIPCION", EmpCodigo))
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(funcion.descripcion_rango(TextBox2, Label10, "ELIMINADO = 0 AND NUMASOCIACION", "ASOCIACION", "DESCRIPCION", EmpCodigo))
    End Sub

    ''' <summary>
    ''' Each date control reports its own Mensaje once focus leaves it.
    ''' </summary>
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje)
    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje)
    End Sub

    Private Sub Fecha3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha3.Validated
        Mensaje(Fecha3.Mensaje)
    End Sub

    Private Sub Fecha4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha4.Validated
        Mensaje(Fecha4.Mensaje)
    End Sub

    ''' <summary>
    ''' A range is checked only when both ends are filled; one open end always passes. Association
    ''' numbers are compared as strings, so "10" counts as less than "9" and is rejected as a range
    ''' 9 to 10. Dates are compared through FechaDate. On failure it shows a message, focuses the
    ''' upper bound and returns False.
    ''' </summary>
    Function Validaciones() As Boolean
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            If TextBox2.Text < TextBox1.Text Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                TextBox2.Focus()
                Return False
            End If
        End If

        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Mensaje("La fecha debe ser mayor")
                Fecha2.Focus()
                Return False
            End If
        End If
        If Fecha3.FechaCadena <> "" And Fecha4.FechaCadena <> "" Then
            If Fecha4.FechaDate < Fecha3.FechaDate Then
                Mensaje("La fecha debe ser mayor")
                Fecha4.Focus()
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Builds condicion from fragments that each begin with "AND ", so the result can be appended
    ''' to an existing WHERE clause and is empty when nothing is filled in. Example: TextBox1 "005"
    ''' with TextBox2 empty gives "AND A.NUMASOCIACION &gt;= '005'". Single quotes in the numbers
    ''' are doubled so they stay inside the SQL literal.
    ''' </summary>
    Private Sub ArmarCondicion()
        condicion = ""
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            condicion = condicion & "AND A.NUMASOCIACION >= '" & TextBox1.Text.Replace("'", "''") & "' AND A.NUMASOCIACION <= '" & TextBox2.Text.Replace("'", "''") & "' "
        End If
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length = 0 Then
            condicion = condicion & "AND A.NUMASOCIACION >= '" & TextBox1.Text.Replace("'", "''") & "'"
        End If
        If TextBox1.Text.Length = 0 And TextBox2.Text.Length <> 0 Then
            condicion = condicion & "AND A.NUMASOCIACION <= '" & TextBox2.Text.Replace("'", "''") & "' "
        End If
        ' Date bounds cover whole days: the lower bound is cast at 00:00:00 and the upper at
        ' 23:59:59. Fecha1 and Fecha2 filter F.FECHAINICIO, while Fecha3 and Fecha4 filter
        ' F.FECHAVENCIMIENTO; each pair gives a closed, lower-only or upper-only range.
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion & "AND CAST(F.FECHAINICIO AS DATETIME)  >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) AND CAST(F.FECHAINICIO AS DATETIME) <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            condicion = condicion & "AND CAST(F.FECHAINICIO AS DATETIME) >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion & "AND CAST(F.FECHAINICIO AS DATETIME) <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If
        If Fecha3.FechaCadena <> "" And Fecha4.FechaCadena <> "" Then
            condicion = condicion & "AND CAST(F.FECHAVENCIMIENTO AS DATETIME)  >= CAST('" & Fecha3.FechaCadena & " 00:00:00 ' AS DATETIME) AND CAST(F.FECHAVENCIMIENTO AS DATETIME) <= CAST('" & Fecha4.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If
        If Fecha3.FechaCadena <> "" And Fecha4.FechaCadena = "" Then
            condicion = condicion & "AND CAST(F.FECHAVENCIMIENTO AS DATETIME) >= CAST('" & Fecha3.FechaCadena & " 00:00:00 ' AS DATETIME) "
        End If
        If Fecha3.FechaCadena = "" And Fecha4.FechaCadena <> "" Then
            condicion = condicion & "AND CAST(F.FECHAVENCIMIENTO AS DATETIME) <= CAST('" & Fecha4.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If
    End Sub
    ''' <summary>
    ''' Maps the radio buttons to tipo.
    ''' </summary>
    Private Sub ArmarOrden()
        orden = ""

        If RadioButton1.Checked = True Then
            tipo = 0
        Else
            tipo = 1
        End If

    End Sub
    ''' <summary>
    ''' Creates a new viewer and report instance on every call, so each Mostrar click opens its own
    ''' window. The data source gets the trimmed association descriptions from Label6 and Label10,
    ''' the raw date strings, the title flag, condicion and tipo. The title flag is 1 when
    ''' FlatCheckBox1 (title on every page) is checked.
    ''' </summary>
    Private Sub infRangoFirmas()
        Dim titulo As Byte
        If FlatCheckBox1.Checked = True Then
            titulo = 1
        Else
            titulo = 0
        End If

        ver = New VerInformes
        reporte = New Reportes.infRangoFirmas

        reporte.SetDataSource(informe.infRangoFirmas(RTrim(Label6.Text), _
                                                     RTrim(Label10.Text), _
                                                     Fecha1.FechaCadena, _
                                                     Fecha2.FechaCadena, _
                                                     Fecha3.FechaCadena, _
                                                     Fecha4.FechaCadena, _
                                                     titulo, _
                                                     condicion, _
                                                     CByte(tipo)))


        ' The group tree is hidden and the viewer opens maximized.
        ver.MyCrystalReportViewer1.DisplayGroupTree = False
        ver.MyCrystalReportViewer1.ReportSource = reporte
        ver.WindowState = FormWindowState.Maximized
        ver.Show()
    End Sub
End Class
End Namespace
