' Collects the filters for a report of loan installments grouped by payroll month: association,
' due-date range, installment range, month and year, currency with its rate, and sort order. On
' load, Texto sets captions, Limpiar fills defaults and the default currency, and Configuraciones
' restores the window state and gradient colours from ElriVo.xml. Enter and arrow keys move focus
' through a fixed chain of controls, and '*' in some fields opens a lookup. cmdMostrar validates
' the fields, then ArmarCondicion and ArmarOrden store SQL fragments in fields that
' infDesgloseCuotaPlanilla hands to the report. Closing the form writes the window state and
' colours back to the same XML file.
Imports System.Reflection
Imports System.Xml

Namespace Prestamos
''' <summary>
''' Report filter form for payroll installment breakdowns. The two colour pickers set the background
''' gradient, and their colour names, with the window state, are kept in ElriVo.xml under this
''' form's Name.
''' </summary>
Public Class RangoDesgloseCuotaPlanilla
    Inherits System.Windows.Forms.Form
    Dim i, tipo As Integer
    Dim condicion, condicionFecha, condicionSaldo As String
    Dim orden As String
    ''' <summary>
    ''' Decimal places for report amounts, set by DecimalMoneda from the chosen currency and passed
    ''' to the report.
    ''' </summary>
    Dim canDecimales As Long
    ''' <summary>
    ''' Colour names last stored by ColorChanged; _Closing writes these strings to the Color1 and
    ''' Color2 keys, so a picker that never raised ColorChanged contributes whatever these still
    ''' hold.
    ''' </summary>
    Dim Color1, Color2 As String

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Repaints so the gradient shows the new colours, then keeps each picker's Color.Name for
    ''' saving. Color.Name is the known colour name or, for other colours, its ARGB hex digits.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub
    ''' <summary>
    ''' Fills the whole client area with a diagonal gradient from the top-left picker colour to the
    ''' bottom-right one, replacing the default background.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim oBrush As Brush
        ' LinearGradientBrush throws when the rectangle has zero width or height, as when the form
        ' is minimized; the empty Catch then leaves the background unpainted.
        Try
            oBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(oBrush, Me.ClientRectangle)
        Catch

        Finally
            If Not oBrush Is Nothing Then
                oBrush.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' The gradient is sized to ClientRectangle, so a resize must repaint the whole form, not only
    ''' the newly exposed strip.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Reads ElriVo.xml from the folder of the running assembly and scans the "add" children of
    ''' configuration/Usuario. Three keys are matched against this form's Name: the bare name ("1"
    ''' means maximized, any other value normal) and the name followed by Color1 or Color2, whose
    ''' values go through ColorDesdeNombre into the pickers. Keys not present leave the designer
    ''' defaults. It runs last in _Load, so the saved state overrides what Limpiar set.
    ''' </summary>
    Private Sub Configuraciones()
        Dim currentAssembly As Assembly = Assembly.GetExecutingAssembly()
        Dim currentDirectory As String
        currentDirectory = currentAssembly.Location
        Dim config As String = System.IO.Path.GetDirectoryName(currentDirectory)
        Dim fichero As New System.IO.FileInfo(config & "\ElriVo.xml")
        Dim xmlDoc As New XmlDocument
        xmlDoc.Load(fichero.FullName)
        ' Indexing the XmlDocument by element name gives the first matching child; the loop walks
        ' every child of Usuario, and only "add" elements are inspected.
        For Each node As XmlNode In xmlDoc("configuration")("Usuario")
            If node.Name = "add" Then
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If node.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    TopLeftColor.Color = ColorDesdeNombre(node.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(node.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Mirror of Configuraciones: reloads the file, overwrites the value of each existing key for
    ''' this form (window state as "1" or "0", colours from Color1 and Color2), then saves the whole
    ''' document. Keys that do not already exist are not added.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim currentAssembly As Assembly = Assembly.GetExecutingAssembly()
        Dim currentDirectory As String
        currentDirectory = currentAssembly.Location
        Dim config As String = System.IO.Path.GetDirectoryName(currentDirectory)
        Dim fichero As New System.IO.FileInfo(config & "\ElriVo.xml")
        Dim xmlDoc As New XmlDocument
        xmlDoc.Load(fichero.FullName)
        For Each node As XmlNode In xmlDoc("configuration")("Usuario")
            If node.Name = "add" Then
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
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
        xmlDoc.Save(fichero.FullName)
    End Sub
    ''' <summary>
    ''' Attached to the form's KeyPress in Texto; character 27 is Escape, and closing the form runs
    ''' _Closing, which saves the settings.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 27 Then Me.Close()
    End Sub
    ''' <summary>
    ''' Restores the form to its start state, also used by cmdLimpiar. Combo lists are rebuilt each
    ''' time; Items.Clear inside each loader keeps them from doubling.
    ''' </summary>
    Private Sub Limpiar()


        TextBox1.Text = ""
        Label6.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        Label8.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        TxtMoneda1.ResetText()
        Fecha1.ResetText()
        Fecha2.ResetText()

        Try

            Call cargarcombobox()
            Call cargarcombobox2()
            ' Index 1 is "NRO. DE ORDEN", the default sort order; index -1 leaves the month
            ' unselected until Fecha2 is validated.
            FlatComboBox1.SelectedIndex = 1
            FlatComboBox2.SelectedIndex = -1
        Catch ex As Exception

        End Try

        FlatCheckBox1.Checked = True

        ' Dates are built day-first from the clock: the first day of the current month, and the
        ' last day from DaysInMonth, so in February of a leap year Fecha2 gets day 29.
        Fecha1.Text = CDate("01/" & Now.Month.ToString & "/" & Now.Year.ToString).ToShortDateString
        Fecha2.Text = CDate(DateTime.DaysInMonth(Now.Year, Now.Month) & "/" & Now.Month.ToString & "/" & Now.Year.ToString).ToShortDateString


        TextBox2.Text = Now.Year

        ' Reset so the nonzero test that follows each lookup in the key handlers starts clean.
        campo_clave_tablas = 0
        ' Fills the currency fields and, through MonedaCotizacion, the exchange rate for Fecha2,
        ' so Fecha2 must be set before this call.
        MonedaPredeterminada()

        TextBox1.Focus()

    End Sub
    Private Sub Texto()
        Label1.Text = "Asociación*"
        Label2.Text = "Corresponde al mes de"
        Label3.Text = "de"
        Label4.Text = "Desde Fecha de Venc."
        Label5.Text = "Hasta Fecha de Venc."
        Label11.Text = "Desde Cuota"
        Label12.Text = "Hasta Cuota"
        Label7.Text = "Moneda*"
        Label9.Text = "Cotización"
        Label10.Text = "Orden"
        FlatCheckBox1.Text = "Título en Todas las Páginas"

        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "Li&mpiar"

        Tool1.SetToolTip(Me.cmdMostrar, "Muestra el Informe en Formato de Impresion")
        Tool1.SetToolTip(Me.cmdLimpiar, "Limpia la pantalla")

        ' Added by code rather than a Handles clause; Texto runs once per load, so the handler is
        ' attached once.
        AddHandler Me.KeyPress, AddressOf Salir

    End Sub

    ''' <summary>
    ''' Order matters: captions first, then defaults (which need the combos and dates), then shared
    ''' event wiring, and saved settings last so they win.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Texto()
        Call Limpiar()
        AsignarEventos(Me)
        Call Configuraciones()
    End Sub

    ''' <summary>
    ''' Validaciones stops at the first missing or inconsistent field; only on success are the
    ''' condition and order fields rebuilt, so the report never reads fragments from an earlier,
    ''' different set of filters.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        Dim rpta As Boolean

        rpta = Validaciones()
        If rpta = True Then

            Call ArmarCondicion()
            Call ArmarOrden()

            Call infDesgloseCuotaPlanilla()

        End If

    End Sub
    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click

        Limpiar()

    End Sub

    ''' <summary>
    ''' Characters not found in StringCadena get KeyAscii 0 and are swallowed through e.Handled.
    ''' Enter (13) moves to Fecha1. '*' (42) calls Buscar_Tabla on ASOCIACION; if campo_clave_tablas
    ''' is then nonzero, its key goes to Tag, campo_numero_tablas to the text and the description to
    ''' Label6, and the '*' itself is swallowed.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress

        Dim KeyAscii As Long
        KeyAscii = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha1.Focus()
            End If

            If KeyAscii = 42 Then

                Buscar_Tabla("ASOCIACION", "DESCRIPCION", "CODASOCIACION", "NUMASOCIACION", "Buscar Asociaciones", "ELIMINADO = 0 AND CODEMPRESA = ", "", "", "RUC", "RUC", "ISNULL(CONVERT(VARCHAR(10),FECHAINGRESO,103),'')", "Fecha de Ingreso", "ISNULL(CONVERT(VARCHAR(10),FECHAANIVERSARIO,103),'')", "Fecha de Aniversario", "", "", "")
                If CDbl(campo_clave_tablas) <> 0 Then
                    TextBox1.Tag = campo_clave_tablas
                    TextBox1.Text = campo_numero_tablas
                    Label6.Text = funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", campo_clave_tablas, EmpCodigo)
                End If

                KeyAscii = 0
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' Same character filter as TextBox1; Enter moves on to TextBox3. The local LetrasValidas does
    ''' not take part in the filter.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress

        Dim KeyAscii As Long
        KeyAscii = Asc(e.KeyChar)
        Dim LetrasValidas As String = "0123456789" & vbBack & vbCr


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

    ''' <summary>
    ''' Currency field: Enter goes to TxtMoneda1; '*' calls Buscar_Tabla on MONEDA and, when
    ''' campo_clave_tablas is nonzero, copies key, number and description into Tag, text and Label8.
    ''' The currency's decimals and rate are refreshed later by TextBox3_Validated.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda1.Focus()
            End If

            If KeyAscii = 42 Then
                Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
                If CDbl(campo_clave_tablas) <> 0 Then
                    TextBox3.Tag = campo_clave_tablas
                    TextBox3.Text = campo_numero_tablas
                    Label8.Text = campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Lower installment bound: filtered like the other text fields, Enter moves to the upper
    ''' bound.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress

        Dim KeyAscii As Long
        KeyAscii = Asc(e.KeyChar)
        Dim LetrasValidas As String = "0123456789" & vbBack & vbCr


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
    ''' <summary>
    ''' Upper installment bound: Enter continues to the month combo, from which the chain goes on to
    ''' the year.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress

        Dim KeyAscii As Long
        KeyAscii = Asc(e.KeyChar)
        Dim LetrasValidas As String = "0123456789" & vbBack & vbCr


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

    ''' <summary>
    ''' Exchange rate field: Enter moves to the sort combo, whose Enter in turn focuses cmdMostrar.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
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
    ''' The date controls apply no character filter here; Enter chains to Fecha2, and '*' shows the
    ''' control's own Mensaje text.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Fecha2.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(Fecha1.Mensaje, Nothing)
        End If
    End Sub
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TextBox4.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(Fecha2.Mensaje, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Last stop of the Enter chain: it leads to the Mostrar button, so a second Enter there
    ''' activates the button.
    ''' </summary>
    Private Sub FlatComboBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FlatComboBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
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
    ''' Month combo: Enter goes to the year, continuing the chain TextBox2, TextBox3, TxtMoneda1.
    ''' </summary>
    Private Sub FlatComboBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FlatComboBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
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
    ''' Up and Down follow the same chain as Enter, in both directions; Up from TextBox1 wraps to
    ''' TxtMoneda1, and Down from TxtMoneda1 wraps back here. Setting e.Handled keeps the control
    ''' from also acting on the arrow.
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
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha2.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox5.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus()
                e.Handled = True
            Case Keys.Down
                FlatComboBox2.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' Down wraps to TextBox1 rather than to the sort combo, which has no KeyDown handler of its
    ''' own.
    ''' </summary>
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
                TextBox4.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub FlatComboBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles FlatComboBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' After leaving the field, funcion.descripcion_rango receives the box, the label and the table
    ''' and column names; its return value is shown through Mensaje.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Mensaje(funcion.descripcion_rango(TextBox1, Label6, "ELIMINADO = 0 AND NUMASOCIACION", "ASOCIACION", "DESCRIPCION", EmpCodigo), Nothing)
    End Sub
    ''' <summary>
    ''' An empty currency falls back to the default one. Otherwise the typed number is looked up for
    ''' its CODMONEDA key, and only a nonzero key recomputes the decimals and the exchange rate.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Mensaje(funcion.descripcion_rango(TextBox3, Label8, "NUMMONEDA", "MONEDA", "DESMONEDA", EmpCodigo), Nothing)
        If TextBox3.Text.Trim = "" Then
            MonedaPredeterminada()
        Else

            TextBox3.Tag = funcion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", RTrim(TextBox3.Text), EmpCodigo)

            If Val(TextBox3.Tag) <> 0 Then
                Call DecimalMoneda()
                Call MonedaCotizacion()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Moves Fecha2 to the last day of Fecha1's month, e.g. a Fecha1 in April gives day 30 of
    ''' April, so one entry sets the whole month range.
    ''' </summary>
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje, Nothing)
        If Fecha1.FechaCadena <> "" Then
            Fecha2.Text = CStr(CDate(DateTime.DaysInMonth(Fecha1.FechaDate.Year, Fecha1.FechaDate.Month) & "/" & Fecha1.FechaDate.Month & "/" & Fecha1.FechaDate.Year))
        End If
    End Sub
    ''' <summary>
    ''' Keeps the payroll month in step with the end date: month N selects index N-1 in the
    ''' January-to-December list that cargarcombobox2 loads, e.g. month 7 selects index 6, "Julio".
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
    ''' Checks in order association, start date, end date, then range order; the first failure shows
    ''' a message, focuses the field and returns False. Equal dates pass, because only a Fecha2
    ''' strictly earlier than Fecha1 is rejected.
    ''' </summary>
    Function Validaciones() As Boolean

        If TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese una Asociación", Nothing)
            TextBox1.Focus()
            Validaciones = False
            Exit Function

        End If

        If Fecha1.FechaCadena = "" Then
            Mensaje("Ingrese la fecha desde", Nothing)
            Fecha1.Focus()
            Validaciones = False
            Exit Function
        End If

        If Fecha2.FechaCadena = "" Then
            Mensaje("Ingrese la fecha hasta", Nothing)
            Fecha2.Focus()
            Validaciones = False
            Exit Function
        End If

        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Mensaje("La fecha hasta debe ser mayor a la fecha desde", Nothing)
                Fecha2.Focus()
                Validaciones = False
                Exit Function
            End If
        End If

        Validaciones = True

    End Function
    ''' <summary>
    ''' Rebuilds the three filter fields from scratch on each call. condicion targets aliases A and
    ''' PD, condicionFecha repeats the date range on alias D, and condicionSaldo holds only the
    ''' start date as a DATETIME expression with no leading AND. The fragments in condicion and
    ''' condicionFecha begin with AND so each can follow an existing condition.
    ''' </summary>
    Private Sub ArmarCondicion()
        condicion = "" : condicionFecha = "" : condicionSaldo = ""

        If TextBox1.Text.Length <> 0 Then
            ' Single quotes in the typed value are doubled so it stays within the SQL string
            ' literal.
            condicion = condicion & "AND A.NUMASOCIACION = '" & Replace(TextBox1.Text, "'", "''") & "'"
        End If

        ' The range runs from 00:00:00 on the start date to 23:59:59 on the end date, so
        ' installments due on either end day are included.
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion & " AND PD.FECHAVCTO  >= CAST('" & (Fecha1.FechaCadena) & " 00:00:00 ' AS DATETIME) AND CAST(PD.FECHAVCTO AS DATETIME) <= CAST('" & (Fecha2.FechaCadena) & " 23:59:59 ' AS DATETIME) "
            condicionFecha = condicionFecha & " AND D.FECHAVCTO  >= CAST('" & (Fecha1.FechaCadena) & " 00:00:00 ' AS DATETIME) AND CAST(D.FECHAVCTO AS DATETIME) <= CAST('" & (Fecha2.FechaCadena) & " 23:59:59 ' AS DATETIME) "
            condicionSaldo = condicionSaldo & " CAST('" & (Fecha1.FechaCadena) & " 00:00:00 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            condicion = condicion & " AND PD.FECHAVCTO >= CAST('" & (Fecha1.FechaCadena) & " 00:00:00 ' AS DATETIME) "
            condicionFecha = condicionFecha & " AND D.FECHAVCTO >= CAST('" & (Fecha1.FechaCadena) & " 00:00:00 ' AS DATETIME) "
            condicionSaldo = condicionSaldo & " CAST('" & (Fecha1.FechaCadena) & " 00:00:00 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion & " AND PD.FECHAVCTO <= CAST('" & (Fecha2.FechaCadena) & " 23:59:59 ' AS DATETIME) "
            condicionFecha = condicionFecha & " AND D.FECHAVCTO <= CAST('" & (Fecha2.FechaCadena) & " 23:59:59 ' AS DATETIME) "
            condicionSaldo = condicionSaldo & " CAST('" & (Fecha1.FechaCadena) & " 00:00:00 ' AS DATETIME) "
        End If
        ' Either installment bound may be left empty, giving an open range on that side; both
        ' empty adds no installment filter.
        If TextBox4.Text.Length <> 0 And TextBox5.Text.Length <> 0 Then
            condicion = condicion & "AND PD.NUMCUOTA >= '" & Replace(TextBox4.Text, "'", "''") & "' AND PD.NUMCUOTA <= '" & Replace(TextBox5.Text, "'", "''") & "' "
        End If
        If TextBox4.Text.Length <> 0 And TextBox5.Text.Length = 0 Then
            condicion = condicion & "AND PD.NUMCUOTA >= '" & Replace(TextBox4.Text, "'", "''") & "'"
        End If
        If TextBox4.Text.Length = 0 And TextBox5.Text.Length <> 0 Then
            condicion = condicion & "AND PD.NUMCUOTA <= '" & Replace(TextBox5.Text, "'", "''") & "' "
        End If
    End Sub
    ''' <summary>
    ''' Produces a sort column prefixed with a comma so it can be appended to an existing sort list;
    ''' any other selection leaves orden empty.
    ''' </summary>
    Private Sub ArmarOrden()
        orden = ""

        Select Case FlatComboBox1.SelectedItem
            Case "APELLIDO"
                orden = ", SOCIO"
            Case "NRO. DE ORDEN"
                orden = ", ORDENCOMPRANRO"


        End Select
    End Sub
    ''' <summary>
    ''' The checkbox becomes a 1 or 0 byte for repeating the title on every page. The report
    ''' receives both the display values (number, description, dates, month, year, rate text) and
    ''' the SQL fragments, with the currency key taken as Val of TextBox3.Tag.
    ''' </summary>
    Private Sub infDesgloseCuotaPlanilla()
        Dim tcuol As Byte
        If FlatCheckBox1.Checked = True Then
            tcuol = 1
        Else
            tcuol = 0
        End If

        ' Ver and reporte are replaced on every click, and Show is not modal, so several report
        ' windows can be open at once.
        Ver = New VerInformes
        reporte = New Reportes.infRangoDesgloseCuotaPlanilla
        reporte.SetDataSource(informe.infRangoDesgloseCuotaPlanilla(TextBox1.Text, Label6.Text, Fecha1.FechaCadena, Fecha2.FechaCadena, RTrim(TextBox4.Text), RTrim(TextBox5.Text), Val(TextBox3.Tag), Label8.Text, TxtMoneda1.Text, canDecimales, FlatComboBox2.Text, RTrim(TextBox2.Text), tcuol, condicion, condicionFecha, condicionSaldo, orden))

        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()

    End Sub

    ''' <summary>
    ''' Binds the currency number, key and description to the first row of "Table" in the dataset
    ''' returned by funcion.Predeterminado, then loads the rate. DataBindings.Add throws when the
    ''' property is already bound, so each box's bindings are cleared first. Any error is swallowed;
    ''' the Finally only checks whether a currency number ended up in TextBox3.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Try

            Dim dataset_moneda_predeterminado As New DataSet
            dataset_moneda_predeterminado = funcion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")
            TextBox3.DataBindings.Clear()
            Label8.DataBindings.Clear()
            Label8.DataBindings.Add(New Binding("Text", dataset_moneda_predeterminado, "Table.DESMONEDA"))
            TextBox3.DataBindings.Add(New Binding("Text", dataset_moneda_predeterminado, "Table.NUMMONEDA"))
            TextBox3.DataBindings.Add(New Binding("Tag", dataset_moneda_predeterminado, "Table.CODMONEDA"))

            Call MonedaCotizacion()

        Catch

        Finally
            If TextBox3.Text = "" Then
                Mensaje("No existe una moneda predeterminada, por favor ingrese una", Nothing)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Sets the decimal places first, then binds TxtMoneda1 to Cotizacion1Venta for the currency in
    ''' TextBox3.Tag at the Fecha2 date; that binding writes the rate into the text. Clearing the
    ''' binding right after leaves the value as plain text, which TextoSQL then receives. The
    ''' Finally warns when the resulting rate is zero, also after a failed load.
    ''' </summary>
    Private Sub MonedaCotizacion()
        Try
            Call DecimalMoneda()
            Dim DSMONEDACOTIZACION As New DataSet
            DSMONEDACOTIZACION = funcion.Moneda_Cotizacion(EmpCodigo, TextBox3.Tag, Fecha2.FechaCadena)
            TxtMoneda1.DataBindings.Clear()
            TxtMoneda1.DataBindings.Add(New Binding("Text", DSMONEDACOTIZACION, "Table.Cotizacion1Venta"))

            TxtMoneda1.DataBindings.Clear()
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        Catch ex As Exception
            MsgBox("Error" & vbNewLine & ex.Message)
        Finally
            If TxtMoneda1.Text = 0 Then
                Mensaje("No existe una cotización cargada para la fecha " & Fecha2.FechaCadena & " , por favor ingrese una", Nothing)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Two results: TxtMoneda1 shows either no decimals or CANDECIMALESIMPORTE depending on
    ''' DecimalPrincipal for the company, while canDecimales follows the currency's own DECIMALES
    ''' column, where "0" means none.
    ''' </summary>
    Private Sub DecimalMoneda()
        If funcion.DecimalPrincipal(EmpCodigo) = False Then
            TxtMoneda1.TxtMonedaDecimales = 0
        Else
            TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If
        If funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox3.Tag, EmpCodigo) = "0" Then
            canDecimales = 0
        Else
            canDecimales = CANDECIMALESIMPORTE
        End If

        ' Currency number "GS" always gets zero report decimals, whatever its DECIMALES column
        ' says.
        If TextBox3.Text.Trim = "GS" Then
            canDecimales = 0
        End If
    End Sub

    ''' <summary>
    ''' Item texts must match the Case labels in ArmarOrden exactly, or no sort column is added.
    ''' </summary>
    Private Sub cargarcombobox()
        FlatComboBox1.Items.Clear()
        FlatComboBox1.Items.Add("APELLIDO")
        FlatComboBox1.Items.Add("NRO. DE ORDEN")

    End Sub
    ''' <summary>
    ''' Order matters: Fecha2_Validated picks an entry by index, so January must stay at index 0 and
    ''' December at index 11.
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
