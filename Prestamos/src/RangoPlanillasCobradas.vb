' Implements the filter dialog for the collected-sheets report. On load, Texto sets captions and
' the Escape handler, Limpiar fills defaults (current month range, current year, default currency
' and rate, sort by C.I.), and Configuraciones restores window state and gradient colours last so
' saved values win. Enter and the arrow keys move focus along fixed chains, and '*' opens table
' lookups that return through the shared Campo_* variables. Mostrar runs Validaciones, then
' ArmarCondicion and ArmarOrden, which fill the SQL fragment fields that infPlanillasCobradas
' reads. Closing writes window state and colours back to the same XML file.
Imports System.IO
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine

Namespace Prestamos
''' <summary>
''' Collects the association, due-date range, period month and year, currency, rate and sort order,
''' then opens the collected-sheets report in a maximized viewer. Window state and gradient colours
''' are kept in ElriVo.xml.
''' </summary>
Public Class RangoPlanillasCobradas
    Inherits System.Windows.Forms.Form

    Dim i As Integer
    Dim tipo As Integer
    ''' <summary>
    ''' SQL predicate text built by ArmarCondicion. Each part starts with " AND", so the data layer
    ''' can append it after an existing condition.
    ''' </summary>
    Dim condicion As String
    ''' <summary>
    ''' Equality test of CO.FECHAPROCESO against the end date, or empty when no end date is given.
    ''' </summary>
    Dim condicionFecha As String
    ''' <summary>
    ''' Not a predicate but a bare end-of-day datetime expression built from Fecha2, which the data
    ''' call embeds where it needs it.
    ''' </summary>
    Dim condicionCuota As String
    ''' <summary>
    ''' ORDER BY column text from ArmarOrden. It is empty when the sort combo holds no known item.
    ''' </summary>
    Dim orden As String
    ''' <summary>
    ''' Decimal places sent to the report. DecimalMoneda sets it to 0 or CANDECIMALESIMPORTE from
    ''' the selected currency's DECIMALES column.
    ''' </summary>
    Dim canDecimales As Long
    ''' <summary>
    ''' Colour names are filled only by ColorChanged, and _Closing writes exactly these values back
    ''' to the XML file.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String
#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#End Region

    ''' <summary>
    ''' Repaints so the gradient shows the new colour at once, then keeps the colour names so
    ''' Configuraciones can rebuild them with Color.FromName on the next load.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = Me.TopLeftColor.Color.Name.ToString
        Color2 = Me.BottomRightColor.Color.Name.ToString

    End Sub

    ''' <summary>
    ''' Paints the whole client area as a diagonal gradient from the top-left colour to the
    ''' bottom-right colour. The empty Catch lets painting go on silently if the brush cannot be
    ''' built; LinearGradientBrush throws for an empty rectangle, as when the form is minimized.
    ''' Finally still disposes any brush that was created.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim brush As Brush
        Try
            brush = New System.Drawing.Drawing2D.LinearGradientBrush _
                (Me.ClientRectangle, _
                TopLeftColor.Color, _
                BottomRightColor.Color, _
                System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)

            e.Graphics.FillRectangle(brush, ClientRectangle)
        Catch

        Finally
            If Not brush Is Nothing Then
                brush.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' A forced full repaint after a resize stretches the gradient over the new size instead of
    ''' repainting only the newly exposed strip.
    ''' </summary>
    Private Sub _Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Runs last in _Load, so stored window state and colours override the designer defaults. The
    ''' path comes from the assembly location, not the current directory.
    ''' </summary>
    Private Sub Configuraciones()
        Dim thisApp As System.Reflection.Assembly
        'Creamos un assembly
        thisApp = System.Reflection.Assembly.GetExecutingAssembly()
        'Asignamos a elFichero la ruta de nuestro assembly
        Dim elFichero As System.IO.FileInfo = New System.IO.FileInfo(System.IO.Path.GetDirectoryName(thisApp.Location) & "\ElriVo.xml")
        'Creamos el documento xml
        Dim docXml As New Xml.XmlDocument
        'Cargamos el xml
        docXml.Load(elFichero.FullName)
        ' Reads add entries under configuration/Usuario in ElriVo.xml beside the executable. The
        ' key equal to the form name holds the window state, where "1" means maximized. The keys
        ' ending in Color1 and Color2 hold colour names for Color.FromName. The file must exist
        ' and every add element needs key and value attributes, or this throws.
        For Each node As Xml.XmlNode In docXml("configuration")("Usuario")
            If node.Name = "add" Then
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If node.Attributes.GetNamedItem("value").Value = "1" Then
                        WindowState = FormWindowState.Maximized
                    Else
                        WindowState = FormWindowState.Normal
                    End If
                End If
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    TopLeftColor.Color = Drawing.Color.FromName(node.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    BottomRightColor.Color = Drawing.Color.FromName(node.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Mirrors Configuraciones. It updates only add entries that already exist, so a missing key is
    ''' never created. Maximized saves "1" and any other state, minimized included, saves "0". The
    ''' whole document is then saved over the file.
    ''' </summary>
    Private Sub _Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim thisApp As System.Reflection.Assembly
        'Creamos un assembly
        thisApp = System.Reflection.Assembly.GetExecutingAssembly()
        'Asignamos a elFichero la ruta de nuestro assembly
        Dim elFichero As System.IO.FileInfo = New System.IO.FileInfo(System.IO.Path.GetDirectoryName(thisApp.Location) & "\ElriVo.xml")
        'Creamos el documento xml
        Dim docXml As New Xml.XmlDocument
        'Cargamos el xml
        docXml.Load(elFichero.FullName)

        For Each node As Xml.XmlNode In docXml("configuration")("Usuario")
            If node.Name = "add" Then
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If WindowState = FormWindowState.Maximized Then
                        node.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        node.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    node.Attributes.GetNamedItem("value").Value = Color1
                End If
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    node.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next

        docXml.Save(elFichero.FullName)

    End Sub

    ''' <summary>
    ''' Attached to the form's KeyPress in Texto. Escape, ASCII 27, closes the form, which runs
    ''' _Closing and saves the settings.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Resets every input to its defaults, and is used both on load and by the Limpiar button.
    ''' </summary>
    Private Sub Limpiar()

        TextBox1.Text = ""
        Label6.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        Label8.Text = ""
        TxtMoneda1.ResetText()
        Fecha1.ResetText()
        Fecha2.ResetText()

        ' The combos are refilled inside Try, so a failure there does not stop the dates, year and
        ' currency defaults below. Index 2 is "C.I." in the order cargarcombobox adds items, and
        ' -1 leaves the period month blank.
        Try
            cargarcombobox()
            cargarcombobox2()
            FlatComboBox1.SelectedIndex = 2
            FlatComboBox2.SelectedIndex = -1
        Catch ex As Exception
        End Try

        FlatCheckBox1.Checked = True
        ' Builds a day-first string parsed by CDate under the current culture. In March it reads
        ' 01/3/ followed by the year, the first day of the month.
        Fecha1.Text = CDate("01/" & Now.Month.ToString & "/" & Now.Year.ToString).ToShortDateString
        ' DaysInMonth gives the last day, for example 29 for February in a leap year, so the
        ' default range covers the whole current month.
        Fecha2.Text = CDate(Date.DaysInMonth(Now.Year, Now.Month) & "/" & Now.Month.ToString & "/" & Now.Year.ToString).ToShortDateString
        TextBox2.Text = Now.Year
        ' Clears the key left by an earlier lookup. The '*' handlers test it for non-zero to
        ' decide whether a row was picked.
        Campo_clave_tablas = 0
        ' Loads the default currency, which in turn loads its rate and decimals.
        MonedaPredeterminada()
        TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Called once from _Load, so Salir is attached to KeyPress only once.
    ''' </summary>
    Private Sub Texto()
        Label1.Text = "Asociación*"
        Label2.Text = "Corresponde al mes de"
        Label3.Text = "de"
        Label4.Text = "Desde Fecha de Venc."
        Label5.Text = "Hasta Fecha de Venc."
        Label7.Text = "Moneda*"
        Label9.Text = "Cotización"
        Label10.Text = "Orden"
        FlatCheckBox1.Text = "Título en Todas las Páginas"
        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "Li&mpiar"
        Tool1.SetToolTip(cmdMostrar, "Muestra el Informe en Formato de Impresion")
        Tool1.SetToolTip(cmdLimpiar, "Limpia la pantalla")
        AddHandler KeyPress, AddressOf Salir
    End Sub

    ''' <summary>
    ''' The order matters. Captions come first, then defaults, and Configuraciones runs last so
    ''' saved window state and colours override what Limpiar set.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Texto()
        Limpiar()
        AsignarEventos(Me)
        Configuraciones()
    End Sub

    ''' <summary>
    ''' The fragment fields are rebuilt on every click before the report is made, so the report
    ''' never uses filters from an earlier click.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click

        If Validaciones() Then
            ArmarCondicion()
            ArmarOrden()
            infPlanillasCobradas()
        End If
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click

        Limpiar()
    End Sub

    ''' <summary>
    ''' Characters not in StringCadena are swallowed. Enter moves to Fecha1. '*' opens a lookup of
    ''' non-deleted associations that also shows RUC and the two dates.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Long = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha1.Focus()
            End If
            If KeyAscii = 42 Then
                Buscar_Tabla("ASOCIACION", "DESCRIPCION", "CODASOCIACION", "NUMASOCIACION", "Buscar Asociaciones", "ELIMINADO = 0 AND CODEMPRESA = ", "", "", "RUC", "RUC", "ISNULL(CONVERT(VARCHAR(10),FECHAINGRESO,103),'')", "Fecha de Ingreso", "ISNULL(CONVERT(VARCHAR(10),FECHAANIVERSARIO,103),'')", "Fecha de Aniversario", "", "", "")
                ' A picked row leaves its key in Campo_clave_tablas. The key goes to Tag, the
                ' visible number to Text, and the description is fetched again by key for Label6.
                If Campo_clave_tablas <> 0 Then
                    TextBox1.Tag = CStr(Campo_clave_tablas)
                    TextBox1.Text = Campo_numero_tablas
                    Label6.Text = funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", Campo_clave_tablas, EmpCodigo)
                End If
                ' Setting KeyAscii to False makes it 0, so the asterisk is marked handled below
                ' and never typed into the box.
                KeyAscii = False
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Only digits, backspace and Enter reach the year box. A letter such as "a" is marked handled
    ''' and dropped.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Long = Asc(e.KeyChar)
        Dim cadena As String = "0123456789" & vbBack & vbCr
        If InStr(cadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox3.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the association box, but for currencies. The lookup's own description
    ''' variable fills Label8, so no second query is made.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress

        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda1.Focus()
            End If
            If KeyAscii = 42 Then
                Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox3.Tag = CStr(Campo_clave_tablas)
                    TextBox3.Text = Campo_numero_tablas
                    Label8.Text = Campo_descripcion_tablas
                End If
                KeyAscii = False
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter from the rate goes to the sort combo, the last field before the Mostrar button.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                FlatComboBox1.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' '*' here only shows the date control's message and is not suppressed, unlike the lookup
    ''' boxes.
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
            FlatComboBox2.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(Fecha2.Mensaje, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Enter on the sort combo sends focus to Mostrar, ending the Enter chain that starts at the
    ''' association box.
    ''' </summary>
    Private Sub FlatComboBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FlatComboBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                cmdMostrar.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter from the period month continues to the year box.
    ''' </summary>
    Private Sub FlatComboBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FlatComboBox2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox2.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Up and Down cycle through a ring of seven fields: association, Fecha1, Fecha2, month, year,
    ''' currency, rate, and from the rate back to association. The sort combo has no KeyDown
    ''' handler, so it is outside the ring.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda1.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                FlatComboBox2.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox3.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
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
                FlatComboBox2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub FlatComboBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles FlatComboBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha2.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' descripcion_rango fills Label6 for a non-deleted association number, and its returned text
    ''' is shown through Mensaje.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Mensaje(funcion.descripcion_rango(TextBox1, Label6, "ELIMINADO = 0 AND NUMASOCIACION", "ASOCIACION", "DESCRIPCION", EmpCodigo))

    End Sub

    ''' <summary>
    ''' An empty currency box falls back to the default currency. Otherwise the code is looked up by
    ''' number into Tag, and an unknown number (Tag 0) exits early, leaving the previous decimals
    ''' and rate unchanged.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated

        Mensaje(funcion.descripcion_rango(TextBox3, Label8, "NUMMONEDA", "MONEDA", "DESMONEDA", EmpCodigo))
        If TextBox3.Text.Trim = "" Then
            Call MonedaPredeterminada()
        Else
            TextBox3.Tag = funcion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", RTrim(TextBox3.Text), EmpCodigo)
            If Val(TextBox3.Tag) = 0 Then
                Exit Sub
            End If
        End If
        DecimalMoneda()
        MonedaCotizacion()
    End Sub

    ''' <summary>
    ''' Moves the end date to the last day of the start date's month. For example, a start on the
    ''' 15th of April makes the end the 30th of April, replacing any end date typed earlier.
    ''' </summary>
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje, Nothing)
        If Fecha1.FechaCadena <> "" Then
            Fecha2.Text = CDate(Date.DaysInMonth(Fecha1.FechaDate.Year, Fecha1.FechaDate.Month) & "/" & Fecha1.FechaDate.Month & "/" & Fecha1.FechaDate.Year)
        End If
    End Sub

    ''' <summary>
    ''' Sets the period month to the end date's month. The cases amount to SelectedIndex = Month -
    ''' 1, so September selects index 8, "Setiembre".
    ''' </summary>
    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje, Nothing)
        Select Case Fecha2.FechaDate.Month
            Case 1
                FlatComboBox2.SelectedIndex = 0
            Case 2
                FlatComboBox2.SelectedIndex = 1
            Case 3
                FlatComboBox2.SelectedIndex = 2
            Case 4
                FlatComboBox2.SelectedIndex = 3
            Case 5
                FlatComboBox2.SelectedIndex = 4
            Case 6
                FlatComboBox2.SelectedIndex = 5
            Case 7
                FlatComboBox2.SelectedIndex = 6
            Case 8
                FlatComboBox2.SelectedIndex = 7
            Case 9
                FlatComboBox2.SelectedIndex = 8
            Case 10
                FlatComboBox2.SelectedIndex = 9
            Case 11
                FlatComboBox2.SelectedIndex = 10
            Case 12
                FlatComboBox2.SelectedIndex = 11
        End Select
    End Sub

    ''' <summary>
    ''' Checks in screen order and stops at the first failure, focusing the field at fault. Equal
    ''' start and end dates pass, since only an end before the start is rejected. The currency is
    ''' not checked here.
    ''' </summary>
    Public Function Validaciones() As Boolean
        If TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese una Asociación", Nothing)
            TextBox1.Focus()
            Return False
        End If
        If Fecha1.FechaCadena = "" Then
            Mensaje("Ingrese la fecha desde", Nothing)
            Fecha1.Focus()
            Return False
        End If
        If Fecha2.FechaCadena = "" Then
            Mensaje("Ingrese la fecha hasta", Nothing)
            Fecha2.Focus()
            Return False
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Mensaje("La fecha hasta debe ser mayor a la fecha desde", Nothing)
                Fecha2.Focus()
                Return False
            End If
        End If
        Return True

    End Function

    ''' <summary>
    ''' All three fields are cleared first, so nothing remains from an earlier click. The
    ''' association number has its quotes doubled before it goes into the literal, so O'Neil becomes
    ''' 'O''Neil'.
    ''' </summary>
    Private Sub ArmarCondicion()
        condicion = ""
        condicionFecha = ""
        condicionCuota = ""
        If TextBox1.Text.Length <> 0 Then
            condicion = condicion + "AND A.NUMASOCIACION = '" & TextBox1.Text.Replace("'", "''") & "'"
        End If
        ' After Validaciones both dates are present, so this two-sided branch is taken. The range
        ' is inclusive of whole days, from 00:00:00 on the start date to 23:59:59 on the end date.
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion & " AND PD.FECHAVCTO  >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) AND CAST(PD.FECHAVCTO AS DATETIME) <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
            condicionCuota = condicionCuota + " CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
            condicionFecha = condicionFecha + " AND CAST(CO.FECHAPROCESO AS DATETIME) = CAST('" & Fecha2.FechaCadena & "' AS DATETIME) "
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            condicion = condicion + " AND PD.FECHAVCTO >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion + " AND PD.FECHAVCTO <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
            condicionFecha = condicionFecha + " AND CAST(CO.FECHAPROCESO AS DATETIME) = CAST('" & Fecha2.FechaCadena & "' AS DATETIME) "
        End If
    End Sub

    ''' <summary>
    ''' Matches the exact item text from cargarcombobox. With the Limpiar default, index 2 "C.I.",
    ''' the result is " ORDENSOCIO". No selection leaves orden empty.
    ''' </summary>
    Private Sub ArmarOrden()
        orden = ""
        Select Case FlatComboBox1.SelectedItem
            Case "APELLIDO"
                orden = " SOCIO"
            Case "CUOTA DESC"
                orden = " NROCUOTA DESC"
            Case "C.I."
                orden = " ORDENSOCIO"
            Case "NRO. DE ORDEN"
                orden = " ORDENCOMPRANRO"
        End Select

    End Sub

    ''' <summary>
    ''' Passes the association, range, currency key and name, rate, decimals, month name, year, the
    ''' title-on-every-page flag as 1 or 0, and the fragment fields. Val turns an empty or
    ''' non-numeric currency Tag into 0. A new viewer is built on each call, so each click opens its
    ''' own maximized window.
    ''' </summary>
    Private Sub infPlanillasCobradas()
        Dim chk As Byte

        If FlatCheckBox1.Checked Then
            chk = 1
        Else
            chk = 0
        End If
        Ver = New VerInformes
        reporte = New Reportes.infRangoPlanillasCobradas
        reporte.SetDataSource(informe.infRangoPlanillasCobradas(TextBox1.Text, Label6.Text, Fecha1.FechaCadena, Fecha2.FechaCadena, Val(TextBox3.Tag), Label8.Text, TxtMoneda1.Text, canDecimales, FlatComboBox2.Text, RTrim(TextBox2.Text), chk, condicion, condicionFecha, condicionCuota, orden))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

    ''' <summary>
    ''' Clearing the bindings first is required, because binding the same property twice throws.
    ''' Text and Tag stay bound to the "Table" result of the default-currency query. Errors are
    ''' swallowed, and Finally warns when no currency was found.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Try
            Dim datos As New DataSet
            datos = funcion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")
            TextBox3.DataBindings.Clear()
            Label8.DataBindings.Clear()
            Label8.DataBindings.Add(New Binding("Text", datos, "Table.DESMONEDA"))
            TextBox3.DataBindings.Add(New Binding("Text", datos, "Table.NUMMONEDA"))
            TextBox3.DataBindings.Add(New Binding("Tag", datos, "Table.CODMONEDA"))
            MonedaCotizacion()
        Catch ex As Exception
        Finally
            If TextBox3.Text = "" Then
                Mensaje("No existe una moneda predeterminada, por favor ingrese una", Nothing)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Binding Text to Cotizacion1Venta and then clearing it at once copies the value into the box
    ''' a single time, so later edits are not tied to the DataSet. The rate is looked up for the
    ''' currency in Tag on the end date.
    ''' </summary>
    Private Sub MonedaCotizacion()
        Try
            DecimalMoneda()
            Dim datos As New DataSet
            datos = funcion.Moneda_Cotizacion(EmpCodigo, TextBox3.Tag, Fecha2.FechaCadena)
            TxtMoneda1.DataBindings.Clear()
            TxtMoneda1.DataBindings.Add(New Binding("Text", datos, "Table.Cotizacion1Venta"))
            TxtMoneda1.DataBindings.Clear()
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        Catch ex As Exception
            MsgBox("Error" & Chr(13) + Chr(10) & ex.Message)
        Finally
            ' A rate of zero means no quote exists for the end date, and the user is asked to type
            ' one.
            If TxtMoneda1.Text = 0 Then
                Mensaje("No existe una cotización cargada para la fecha " & Fecha2.FechaCadena & " , por favor ingrese una", Nothing)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Two separate settings are made here. The rate box's decimals follow the company-wide
    ''' setting, while canDecimales follows the currency's DECIMALES column: "0" gives 0 and any
    ''' other value gives CANDECIMALESIMPORTE.
    ''' </summary>
    Private Sub DecimalMoneda()
        If Not funcion.DecimalPrincipal(EmpCodigo) Then
            TxtMoneda1.TxtMonedaDecimales = 0
        Else
            TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If
        If funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox3.Tag, EmpCodigo) = "0" Then
            canDecimales = CLng(0)
        Else
            canDecimales = CLng(CANDECIMALESIMPORTE)
        End If
    End Sub

    ''' <summary>
    ''' Position and spelling both matter. Limpiar selects by index, and ArmarOrden matches these
    ''' exact strings.
    ''' </summary>
    Private Sub cargarcombobox()
        FlatComboBox1.Items.Clear()
        FlatComboBox1.Items.Add("APELLIDO")
        FlatComboBox1.Items.Add("CUOTA DESC")
        FlatComboBox1.Items.Add("C.I.")
        FlatComboBox1.Items.Add("NRO. DE ORDEN")
    End Sub

    ''' <summary>
    ''' Index i holds month i + 1, which Fecha2_Validated relies on. The selected text goes to the
    ''' report as the period month name.
    ''' </summary>
    Private Sub cargarcombobox2()
        FlatComboBox2.Items.Clear()
        FlatComboBox2.Items.Add("Enero")
        FlatComboBox2.Items.Add("Febrero")
        FlatComboBox2.Items.Add("Marzo")
        FlatComboBox2.Items.Add("Abril")
        FlatComboBox2.Items.Add("Mayo")
        FlatComboBox2.Items.Add("Junio")
        FlatComboBox2.Items.Add("Julio")
        FlatComboBox2.Items.Add("Agosto")
        FlatComboBox2.Items.Add("Setiembre")
        FlatComboBox2.Items.Add("Octubre")
        FlatComboBox2.Items.Add("Noviembre")
        FlatComboBox2.Items.Add("Diciembre")
    End Sub

End Class
End Namespace
