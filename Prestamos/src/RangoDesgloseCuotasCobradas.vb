' Runs a filter form for a report of collected loan installments. Enter and the arrow keys move
' focus through a fixed field order, '*' opens lookups, and Esc closes the form. Pressing Mostrar
' validates the inputs, then ArmarCondicion and ArmarOrden store SQL fragments in form fields, and
' infDesgloseCuotaPlanilla passes them with the raw values to informe to build the report data for
' a viewer window. Window state and gradient colours are read from ElriVo.xml after the fields are
' reset on load, and are written back to the same file when the form closes.
Imports System.ComponentModel
Imports LaMarvin.Windows.Forms
Namespace Prestamos
Public Class RangoDesgloseCuotasCobradas
    Inherits System.Windows.Forms.Form
    Private i As Integer
    Dim tipo As Integer
    ''' <summary>
    ''' Holds the AND-prefixed predicates built by ArmarCondicion from the association, due-date and
    ''' installment filters; it is not a full WHERE clause.
    ''' </summary>
    Dim condicion As String
    ''' <summary>
    ''' Filled by ArmarCondicion with a CO.FECHAPROCESO comparison against the end date; it is sent
    ''' to the report separately from condicion.
    ''' </summary>
    Dim condicionFecha As String
    ''' <summary>
    ''' Holds only a datetime expression for the end of Fecha2's day, not a predicate, so whatever
    ''' consumes it must supply the comparison.
    ''' </summary>
    Dim condicionCuota As String
    Dim orden As String
    ''' <summary>
    ''' Decimal count for amounts in the report, set by DecimalMoneda from the selected currency; it
    ''' is separate from the decimals shown in TxtMoneda1.
    ''' </summary>
    Dim canDecimales As Long
    ''' <summary>
    ''' Colour names captured by ColorChanged and saved by _Closing under the keys "&lt;form
    ''' name&gt;Color1" and "&lt;form name&gt;Color2".
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        ' Repaints first so OnPaintBackground redraws the gradient with the new colours, then
        ' records their names for saving on close.
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim brush As System.Drawing.Brush
        Try
            ' Fills the client area with a diagonal gradient from the top-left colour to the
            ' bottom-right colour; the brush is rebuilt on each paint because its geometry depends
            ' on the current size.
            brush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            ' An empty client rectangle, as when the form is minimised, makes the gradient brush
            ' constructor throw; the empty Catch skips that paint instead of failing.
            e.Graphics.FillRectangle(brush, Me.ClientRectangle)
        Catch
        Finally
            ' The brush stays Nothing if its constructor threw, so the check is needed before
            ' Dispose.
            If Not brush Is Nothing Then
                brush.Dispose()
            End If
        End Try
    End Sub
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Resizing changes the gradient's rectangle, so the whole form is repainted rather than
        ' only the newly exposed area.
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Reads ElriVo.xml from the folder of the executing assembly. Load throws if the file is
    ''' missing. The configuration/Usuario element must exist, and every add entry must carry a key
    ''' attribute.
    ''' </summary>
    Private Sub Configuraciones()
        Dim oEntrada As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim strNombreAssembly As String = oEntrada.Location
        Dim strDirectorioConfig As String = strNombreAssembly
        strDirectorioConfig = IO.Path.GetDirectoryName(strNombreAssembly)

        Dim aFile As New System.IO.FileInfo(strDirectorioConfig & "\ElriVo.xml")

        Dim xmlSeguridad As New System.Xml.XmlDocument
        xmlSeguridad.Load(aFile.FullName)

        Dim oNode2 As System.Xml.XmlNode
        Dim oEnum As IEnumerator
        ' Walks every child of configuration/Usuario and acts only on add elements whose key
        ' matches this form's Name, with or without the Color1/Color2 suffix; entries for other
        ' forms are ignored.
        oEnum = xmlSeguridad("configuration")("Usuario").GetEnumerator
        While oEnum.MoveNext
            oNode2 = oEnum.Current
            If oNode2.Name = "add" Then
                If oNode2.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Only the exact value "1" maximises the form; any other value, including an
                    ' empty one, gives the normal window state.
                    If oNode2.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If oNode2.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    ' Colours are stored by name and rebuilt with Color.FromName, so the saved
                    ' text must match a name that FromName recognises.
                    TopLeftColor.Color = Drawing.Color.FromName(oNode2.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If oNode2.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    BottomRightColor.Color = Drawing.Color.FromName(oNode2.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        End While

    End Sub
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Repeats the file lookup from Configuraciones and loads the file again on every close, so
        ' a missing or malformed ElriVo.xml raises an exception here as well.
        Dim oEntrada As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim strNombreAssembly As String = oEntrada.Location
        Dim strDirectorioConfig As String = strNombreAssembly
        strDirectorioConfig = IO.Path.GetDirectoryName(strNombreAssembly)

        Dim aFile As New System.IO.FileInfo(strDirectorioConfig & "\ElriVo.xml")
        Dim xmlSeguridad As New System.Xml.XmlDocument
        xmlSeguridad.Load(aFile.FullName)

        Dim oNode2 As System.Xml.XmlNode
        Dim oEnum As IEnumerator
        oEnum = xmlSeguridad("configuration")("Usuario").GetEnumerator
        While oEnum.MoveNext
            oNode2 = oEnum.Current
            If oNode2.Name = "add" Then
                ' Existing entries are only updated in place; if the file has no add element for
                ' this form's keys, nothing new is written for it.
                If oNode2.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        oNode2.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        oNode2.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If oNode2.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    ' Writes whatever ColorChanged last stored in Color1 and Color2.
                    oNode2.Attributes.GetNamedItem("value").Value = Color1
                End If
                If oNode2.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    oNode2.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        End While
        ' Saves back to the same path it loaded, rewriting the whole document, so entries for
        ' other forms are kept unchanged.
        xmlSeguridad.Save(aFile.FullName)
    End Sub
    Private Sub Salir(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Attached to the form's KeyPress in Texto; character code 27 is Esc, which closes the
        ' form and so triggers _Closing.
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub
    Private Sub Limpiar()
        TextBox1.Text = ""
        Label6.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        Label8.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        ' ResetText clears these custom controls back to their defaults before the dates and rate
        ' are set again below.
        TxtMoneda1.ResetText()
        Fecha1.ResetText()
        Fecha2.ResetText()
        ' A failure while filling either combo is swallowed, so the rest of the reset still runs.
        ' Index 1 preselects "NRO. DE ORDEN" as the sort, and -1 leaves the month unselected.
        Try
            cargarcombobox()
            cargarcombobox2()
            FlatComboBox1.SelectedIndex = 1
            FlatComboBox2.SelectedIndex = -1
        Catch EX As Exception
        End Try
        FlatCheckBox1.Checked = True
        ' Builds "01/month/year" and parses it with CDate, so it relies on the current culture
        ' reading the day first. Fecha2 below gets DaysInMonth as its day; for February of a leap
        ' year that is 29.
        Fecha1.Text = CDate("01/" & Now.Month.ToString & "/" & Now.Year.ToString).ToShortDateString
        Fecha2.Text = CDate(System.DateTime.DaysInMonth(Now.Year, Now.Month) & "/" & Now.Month.ToString & "/" & Now.Year.ToString).ToShortDateString
        TextBox2.Text = Now.Year
        ' Clears the shared lookup result so an earlier '*' search can't be mistaken for a new
        ' selection in the KeyPress handlers.
        Campo_clave_tablas = 0
        ' Runs last among the value resets because it fills TextBox3, Label8 and TxtMoneda1 from
        ' the database, overwriting the blanks set above.
        MonedaPredeterminada()
        TextBox1.Focus()
    End Sub
    Private Sub Texto()
        ' The "*" suffix marks a required field; Validaciones enforces this for the association.
        Label1.Text = "Asociación" & "*"
        Label2.Text = "Corresponde al mes de"
        Label3.Text = "de"
        Label4.Text = "Desde Fecha de Venc."
        Label5.Text = "Hasta Fecha de Venc."
        Label11.Text = "Desde Cuota"
        Label12.Text = "Hasta Cuota"
        Label7.Text = "Moneda" & "*"
        Label9.Text = "Cotización"
        Label10.Text = "Orden"
        FlatCheckBox1.Text = "Título en Todas las Páginas"
        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "Li&mpiar"
        Tool1.SetToolTip(cmdMostrar, "Muestra el Informe en Formato de Impresion")
        Tool1.SetToolTip(cmdLimpiar, "Limpia la pantalla")
        ' Wires Esc-to-close here instead of with a Handles clause, so Texto must run only once
        ' per form or Salir would be attached twice.
        AddHandler Me.KeyPress, AddressOf Salir
    End Sub
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Order matters: Texto sets captions and the Esc handler, Limpiar fills the combos and
        ' defaults, and Configuraciones runs last so the saved window state and colours win over
        ' the designer values.
        Texto()
        Limpiar()
        AsignarEventos(Me)
        Configuraciones()
    End Sub

    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        ' ArmarCondicion and ArmarOrden write the condicion, condicionFecha, condicionCuota and
        ' orden fields that infDesgloseCuotaPlanilla reads, so they must run before it and only
        ' after validation passes.
        If Validaciones() = True Then
            ArmarCondicion()
            ArmarOrden()
            infDesgloseCuotaPlanilla()
        End If
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Long = Asc(e.KeyChar)
        ' Any character missing from the shared StringCadena set is swallowed: KeyAscii becomes 0,
        ' and the check at the end of the handler marks the key as handled.
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha1.Focus()
            End If
            ' Code 42 is '*'. It opens the association search, which reports its result through
            ' the shared Campo_clave_tablas and Campo_numero_tablas values. A nonzero key means a
            ' row was picked: the code goes to Tag, the visible number to Text, and the
            ' description to Label6. The '*' itself is never typed into the box.
            If KeyAscii = 42 Then
                Buscar_Tabla("ASOCIACION", "DESCRIPCION", "CODASOCIACION", "NUMASOCIACION", _
                "Buscar Asociaciones", "ELIMINADO = 0 AND CODEMPRESA = ", "", "", _
                "RUC", "RUC", "ISNULL(CONVERT(VARCHAR(10),FECHAINGRESO,103),'')", "Fecha de Ingreso", _
                "ISNULL(CONVERT(VARCHAR(10),FECHAANIVERSARIO,103),'')", "Fecha de Aniversario", _
                "", "", "")

                If CDbl(Campo_clave_tablas) <> 0 Then
                    TextBox1.Tag = Campo_clave_tablas
                    TextBox1.Text = Campo_numero_tablas
                    Label6.Text = funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", CStr(Campo_clave_tablas), EmpCodigo)
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Long = Asc(e.KeyChar)
        Dim Fecha_Ok As String = "0123456789" & vbBack & vbCr
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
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

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda1.Focus()
            End If
            ' Same '*' lookup as TextBox1 but for currencies. The description here comes straight
            ' from Campo_descripcion_tablas instead of a second query.
            If KeyAscii = 42 Then
                Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
                If CDbl(Campo_clave_tablas) <> 0 Then
                    TextBox3.Tag = Campo_clave_tablas
                    TextBox3.Text = Campo_numero_tablas
                    Label8.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Long = Asc(e.KeyChar)
        Dim Fecha_Ok As String = "0123456789" & vbBack & vbCr
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox5.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub


    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Long = Asc(e.KeyChar)
        Dim Fecha_Ok As String = "0123456789" & vbBack & vbCr
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                FlatComboBox2.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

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

    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' Code 13 (Enter) moves forward. The full Enter chain is TextBox1, Fecha1, Fecha2,
        ' TextBox4, TextBox5, FlatComboBox2, TextBox2, TextBox3, TxtMoneda1, FlatComboBox1,
        ' cmdMostrar.
        If KeyAscii = 13 Then
            Fecha2.Focus()
        End If
        If KeyAscii = 42 Then
            ' '*' on a date field shows whatever text the date control holds in its Mensaje
            ' property, without filtering keys the way the text boxes do.
            Mensaje(Fecha1.Mensaje)
        End If
    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TextBox4.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(Fecha2.Mensaje)
        End If
    End Sub

    Private Sub FlatComboBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FlatComboBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            ' FlatComboBox1, the sort order, is the last input in the Enter chain; Enter here
            ' sends focus to the Mostrar button.
            If KeyAscii = 13 Then
                cmdMostrar.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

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
    ''' Up and Down follow a closed loop: TextBox1, Fecha1, Fecha2, TextBox4, TextBox5,
    ''' FlatComboBox2, TextBox2, TextBox3, TxtMoneda1, then back to TextBox1. FlatComboBox1 has no
    ''' KeyDown handler and sits outside this loop.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TxtMoneda1.Focus() : e.Handled = True
            Case Keys.Down : Fecha1.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : FlatComboBox2.Focus() : e.Handled = True
            Case Keys.Down : TextBox3.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox2.Focus() : e.Handled = True
            Case Keys.Down : TxtMoneda1.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : Fecha2.Focus() : e.Handled = True
            Case Keys.Down : TextBox5.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox4.Focus() : e.Handled = True
            Case Keys.Down : FlatComboBox2.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox3.Focus() : e.Handled = True
            Case Keys.Down : TextBox1.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox1.Focus() : e.Handled = True
            Case Keys.Down : Fecha2.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : Fecha1.Focus() : e.Handled = True
            Case Keys.Down : TextBox4.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub FlatComboBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles FlatComboBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox5.Focus() : e.Handled = True
            Case Keys.Down : TextBox2.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        ' The filter passed in excludes deleted associations; the company code is converted to
        ' text here, while TextBox3_Validated passes EmpCodigo as it is.
        Mensaje(funcion.descripcion_rango(TextBox1, Label6, "ELIMINADO = 0 AND NUMASOCIACION", "ASOCIACION", "DESCRIPCION", CStr(EmpCodigo)))
    End Sub

    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Mensaje(funcion.descripcion_rango(TextBox3, Label8, "NUMMONEDA", "MONEDA", "DESMONEDA", EmpCodigo))
        ' An emptied currency box falls back to the default currency rather than being left blank.
        If TextBox3.Text.Trim = "" Then
            MonedaPredeterminada()
        Else
            ' Maps the typed currency number to its internal code. A zero or non-numeric result
            ' skips the decimal and rate refresh, so the old rate stays in TxtMoneda1.
            TextBox3.Tag = funcion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", RTrim(TextBox3.Text), EmpCodigo)
            If Val(TextBox3.Tag) <> 0 Then
                DecimalMoneda()
                MonedaCotizacion()
            Else
                Exit Sub
            End If
        End If
    End Sub

    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje)
        If Fecha1.FechaCadena <> "" Then
            ' Moves the end date to the last day of the start date's month. A start in February of
            ' a leap year gives DaysInMonth 29, so Fecha2 becomes "29/2/year".
            Fecha2.Text = CDate(System.DateTime.DaysInMonth(Fecha1.FechaDate.Year, Fecha1.FechaDate.Month) & "/" & Fecha1.FechaDate.Month & "/" & Fecha1.FechaDate.Year)
        End If
    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje)
        ' Syncs the month combo with the end date: month m selects index m-1 in the list loaded by
        ' cargarcombobox2, so month 9 selects "Setiembre". A month outside 1-12 leaves the
        ' selection as it was.
        Select Case Fecha2.FechaDate.Month
            Case 1 : FlatComboBox2.SelectedIndex = 0
            Case 2 : FlatComboBox2.SelectedIndex = 1
            Case 3 : FlatComboBox2.SelectedIndex = 2
            Case 4 : FlatComboBox2.SelectedIndex = 3
            Case 5 : FlatComboBox2.SelectedIndex = 4
            Case 6 : FlatComboBox2.SelectedIndex = 5
            Case 7 : FlatComboBox2.SelectedIndex = 6
            Case 8 : FlatComboBox2.SelectedIndex = 7
            Case 9 : FlatComboBox2.SelectedIndex = 8
            Case 10 : FlatComboBox2.SelectedIndex = 9
            Case 11 : FlatComboBox2.SelectedIndex = 10
            Case 12 : FlatComboBox2.SelectedIndex = 11
        End Select
    End Sub

    ''' <summary>
    ''' Checks run in order and stop at the first failure, which gets a message and focus:
    ''' association, start date, end date, then order. An end date equal to the start date passes;
    ''' only an end date earlier than the start is rejected.
    ''' </summary>
    Public Function Validaciones() As Boolean
        If TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese una Asociación")
            TextBox1.Focus()
            Return False
        ElseIf Fecha1.FechaCadena = "" Then
            Mensaje("Ingrese la fecha desde")
            Fecha1.Focus()
            Return False
        ElseIf Fecha2.FechaCadena = "" Then
            Mensaje("Ingrese la fecha hasta")
            Fecha2.Focus()
            Return False
        Else
            If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
                If Fecha2.FechaDate < Fecha1.FechaDate Then
                    Mensaje("La fecha hasta debe ser mayor a la fecha desde")
                    Fecha2.Focus()
                    Return False
                End If
            End If
            Return True
        End If

    End Function

    Private Sub ArmarCondicion()
        ' All three fragments are rebuilt from empty on each call, so results from an earlier
        ' Mostrar never carry over.
        condicion = ""
        condicionFecha = ""
        condicionCuota = ""
        If TextBox1.Text.Length <> 0 Then
            ' Text box values are embedded as quoted literals with single quotes doubled. The date
            ' strings from the date controls are inserted as they are.
            condicion = condicion & "AND A.NUMASOCIACION = '" & TextBox1.Text.Replace("'", "''") & "'"
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            ' The range runs from 00:00:00 of the start day to 23:59:59 of the end day, so due
            ' dates at any time on either end day are included.
            condicion = condicion & " AND PD.FECHAVCTO  >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) AND CAST(PD.FECHAVCTO AS DATETIME) <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
            condicionCuota = condicionCuota & " CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
            condicionFecha = condicionFecha & " AND CAST(CO.FECHAPROCESO AS DATETIME) = CAST('" & Fecha2.FechaCadena & "' AS DATETIME) "
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            condicion = condicion & " AND PD.FECHAVCTO >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) "
            condicionFecha = condicionFecha & " AND CAST(CO.FECHAPROCESO AS DATETIME) = CAST('" & Fecha2.FechaCadena & "' AS DATETIME) "
        End If
        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion & " AND PD.FECHAVCTO <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
            condicionFecha = condicionFecha & " AND CAST(CO.FECHAPROCESO AS DATETIME) = CAST('" & Fecha2.FechaCadena & "' AS DATETIME) "
        End If

        ' Installment bounds are compared as quoted literals. With "3" and "6" this appends "AND
        ' PD.NUMCUOTA >= '3' AND PD.NUMCUOTA <= '6' ". If only one box is filled, only that bound
        ' is added; if neither is, there is no installment filter.
        If TextBox4.Text.Length <> 0 And TextBox5.Text.Length <> 0 Then
            condicion = condicion & "AND PD.NUMCUOTA >= '" & TextBox4.Text.Replace("'", "''") & "' AND PD.NUMCUOTA <= '" & TextBox5.Text.Replace("'", "''") & "' "
        End If

        If TextBox4.Text.Length <> 0 And TextBox5.Text.Length = 0 Then
            condicion = condicion & "AND PD.NUMCUOTA >= '" & TextBox4.Text.Replace("'", "''") & "'"
        End If

        If TextBox4.Text.Length = 0 And TextBox5.Text.Length <> 0 Then
            condicion = condicion & "AND PD.NUMCUOTA <= '" & TextBox5.Text.Replace("'", "''") & "' "
        End If
    End Sub

    Private Sub ArmarOrden()
        orden = ""
        ' Matches the exact strings added by cargarcombobox. The result begins with a comma, so it
        ' extends an existing column list instead of standing alone; with no selection, orden
        ' stays empty.
        Select Case FlatComboBox1.SelectedItem
            Case "APELLIDO"
                orden = ", SOCIO"
            Case "NRO. DE ORDEN"
                orden = ", ORDENCOMPRANRO"
        End Select
    End Sub

    Private Sub infDesgloseCuotaPlanilla()
        Dim sintf As Byte
        ' sintf is passed to the report data builder as a 1/0 flag from the "title on all pages"
        ' checkbox.
        If FlatCheckBox1.Checked Then
            sintf = 1
        Else
            sintf = 0
        End If
        ' A new viewer and a new report object are created on every Mostrar, so each click opens
        ' its own window. Ver and reporte are shared variables, so they point only to the latest
        ' report.
        Ver = New VerInformes
        reporte = New Reportes.infDesgloseCuotasCobradas
        ' Sends both the raw inputs and the prebuilt fragments. CDec throws if TxtMoneda1 does not
        ' hold a number, and Val gives 0 when TextBox3.Tag has no numeric code.
        reporte.SetDataSource(informe.infRangoDesgloseCuotaPlanillaCobradas(TextBox1.Text, Label6.Text, Fecha1.FechaCadena, Fecha2.FechaCadena, RTrim(TextBox4.Text), RTrim(TextBox5.Text), Val(TextBox3.Tag), Label8.Text, CDec(TxtMoneda1.Text), canDecimales, FlatComboBox2.Text, RTrim(TextBox2.Text), sintf, condicion, condicionFecha, condicionCuota, orden))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub
    Private Sub MonedaPredeterminada()
        Try
            Dim DS_MONEDA As New DataSet
            DS_MONEDA = funcion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")
            ' Bindings are cleared before being added because Windows Forms rejects a second
            ' binding on the same property. This lets the method run again on every Limpiar and
            ' every emptied currency box.
            TextBox3.DataBindings.Clear()
            Label8.DataBindings.Clear()
            Label8.DataBindings.Add(New System.Windows.Forms.Binding("Text", DS_MONEDA, "Table.DESMONEDA"))
            ' Text and Tag bind to the first row of the returned "Table", so the default currency
            ' is whatever row the query puts first, presumably by its PRIORIDAD argument.
            TextBox3.DataBindings.Add(New System.Windows.Forms.Binding("Text", DS_MONEDA, "Table.NUMMONEDA"))
            TextBox3.DataBindings.Add(New System.Windows.Forms.Binding("Tag", DS_MONEDA, "Table.CODMONEDA"))
            MonedaCotizacion()

        Catch
        Finally
            ' Any exception above is swallowed. An empty currency number afterwards, whatever the
            ' cause, produces the "no default currency" message.
            If TextBox3.Text = "" Then
                Mensaje("No existe una moneda predeterminada, por favor ingrese una")
            End If
        End Try
    End Sub

    Private Sub MonedaCotizacion()
        Try
            ' Decimals are set before the rate arrives so TxtMoneda1 formats the rate with the
            ' current currency's precision.
            DecimalMoneda()
            Dim DS_MONEDA_COTIZACION As New DataSet
            ' The rate is looked up for the end date, so changing Fecha2 alone does not refresh
            ' it; only currency changes and resets call this method.
            DS_MONEDA_COTIZACION = funcion.Moneda_Cotizacion(EmpCodigo, CLng(TextBox3.Tag), Fecha2.FechaCadena)
            TxtMoneda1.DataBindings.Clear()
            TxtMoneda1.DataBindings.Add(New System.Windows.Forms.Binding("Text", DS_MONEDA_COTIZACION, "Table.Cotizacion1Venta"))
            TxtMoneda1.DataBindings.Clear()
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        Catch ex As Exception
            MsgBox("Error" & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, Nothing)
        Finally
            ' Warns when the rate reads as zero, including after a failed lookup that left the box
            ' at its reset value.
            If TxtMoneda1.Text = 0.0 Then
                Mensaje("No existe una cotización cargada para la fecha " & Fecha2.FechaCadena & " , por favor ingrese una")
            End If
        End Try
    End Sub

    Private Sub DecimalMoneda()
        ' Display decimals for TxtMoneda1 depend only on the company-wide setting. canDecimales
        ' below depends on the currency's own DECIMALES column.
        If Not funcion.DecimalPrincipal(EmpCodigo) Then
            TxtMoneda1.TxtMonedaDecimales = 0
        Else
            TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If
        If funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", CStr(TextBox3.Tag), EmpCodigo) = "0" Then
            canDecimales = 0
        Else
            canDecimales = CANDECIMALESIMPORTE
        End If
        ' A currency whose number is "GS" is forced to zero report decimals even if its DECIMALES
        ' column says otherwise.
        If TextBox3.Text.Trim = "GS" Then
            canDecimales = 0
        End If
    End Sub


    Private Sub cargarcombobox()
        ' Item order matters: Limpiar selects index 1, and ArmarOrden compares against these exact
        ' strings.
        FlatComboBox1.Items.Clear()
        FlatComboBox1.Items.Add("APELLIDO")
        FlatComboBox1.Items.Add("NRO. DE ORDEN")
    End Sub
    Private Sub cargarcombobox2()
        ' Months are added in calendar order so that index m-1 is month m, which is the mapping
        ' Fecha2_Validated relies on.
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
