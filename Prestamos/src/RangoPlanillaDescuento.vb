Imports System.IO
Imports System.Xml
Namespace Prestamos
Public Class RangoPlanillaDescuento
    Inherits System.Windows.Forms.Form
    Dim i As Integer
    Dim tipo As Integer
    Dim condicion As String
    Dim condicionFecha As String
    Dim condicionSaldo As String
    Dim orden As String
    Dim canDecimales As Long
    Private Color1 As String
    Private Color2 As String
    Private tituloEmpresa As String


    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        ' ColorChanged is the only place that updates Color1 and Color2, so _Closing writes back
        ' whatever colour names were last picked there. Refresh repaints the gradient straight
        ' away with the new colours.
        Me.Refresh()
        Color1 = Me.TopLeftColor.Color.Name.ToString
        Color2 = Me.BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Paints the whole client area with a diagonal gradient from TopLeftColor to BottomRightColor
    ''' instead of a flat background. Any drawing exception is swallowed so painting never breaks
    ''' the form, and the brush is disposed in Finally whether or not the fill worked.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim LinearGradientBrush As System.Drawing.Brush
        Try
            LinearGradientBrush = New Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.TopLeftColor.Color, Me.BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(LinearGradientBrush, Me.ClientRectangle)
        Catch
        Finally
            If Not LinearGradientBrush Is Nothing Then
                LinearGradientBrush.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The gradient is sized to ClientRectangle, so a full repaint after each resize stretches it
    ''' to the new size instead of leaving stale bands.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Loads the user settings from ElriVo.xml in the executable's folder. Only "add" nodes under
    ''' configuration/Usuario are read, and each one is expected to carry key and value attributes.
    ''' The key equal to the form's Name picks the window state ("1" maximised, any other value
    ''' normal), and the keys Name &amp; "Color1" and Name &amp; "Color2" give colour names for
    ''' Color.FromName. Keys that are not present leave the current values as they are.
    ''' </summary>
    Private Sub Configuraciones()
        Dim executableFilePath As String = System.Reflection.Assembly.GetExecutingAssembly.Location
        executableFilePath = System.IO.Path.GetDirectoryName(executableFilePath)
        Dim file As New System.IO.FileInfo(executableFilePath + "\ElriVo.xml")
        Dim readFile As New XmlDocument()
        readFile.Load(file.FullName)
        Dim ChildNode As XmlNode
        For Each ChildNode In readFile("configuration")("Usuario")
            If ChildNode.Name = "add" Then
                If ChildNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If ChildNode.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If ChildNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    Me.TopLeftColor.Color = Color.FromName(ChildNode.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If ChildNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    Me.BottomRightColor.Color = Color.FromName(ChildNode.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirrors Configuraciones. It rewrites only the add nodes that already exist for this form and
    ''' creates no new keys, then saves the file in place. Window state is stored as "1" when
    ''' maximised, otherwise "0".
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim executableFilePath As String = System.Reflection.Assembly.GetExecutingAssembly.Location
        executableFilePath = System.IO.Path.GetDirectoryName(executableFilePath)
        Dim file As New System.IO.FileInfo(executableFilePath + "\ElriVo.xml")
        Dim readFile As New XmlDocument()
        readFile.Load(file.FullName)
        Dim ChildNode As XmlNode
        For Each ChildNode In readFile("configuration")("Usuario")
            If ChildNode.Name = "add" Then
                If ChildNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        ChildNode.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        ChildNode.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If ChildNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    ChildNode.Attributes.GetNamedItem("value").Value = Color1
                End If
                If ChildNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    ChildNode.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        readFile.Save(file.FullName)
    End Sub

    ''' <summary>
    ''' Attached to the form's KeyPress in Texto. Character code 27 is Escape, which closes the
    ''' form.
    ''' </summary>
    Private Sub Salir(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 27 Then ' Comprueba que que se presiono la tecla ESCAPE
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Resets every input to its starting state. A failure while filling the combo boxes is
    ''' ignored, so the dates, year, lookup key and currency are still reset after it.
    ''' </summary>
    Private Sub Limpiar()
        TextBox1.Text = "" ' Deja el Campo vacio
        Label6.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        Label8.Text = ""
        TxtMoneda1.ResetText()
        Fecha1.ResetText()
        Fecha2.ResetText()

        Try
            cargarcombobox()
            cargarcombobox2()
            ' Index 2 is "C.I." in the order loaded by cargarcombobox, so the default report order
            ' is ORDENSOCIO. Index -1 leaves no month selected.
            FlatComboBox1.SelectedIndex = 2
            FlatComboBox2.SelectedIndex = -1
        Catch ex As Exception
        End Try
        FlatCheckBox1.Checked = True
        ' Builds day/month/year strings for day 1 and for the last day of the current month.
        ' DaysInMonth gives for example 29 for month 2 of a leap year. This relies on CDate
        ' reading the string day first.
        Fecha1.Text = CDate("01/" & CStr(Now.Month) & "/" & CStr(Now.Year)).ToShortDateString
        Fecha2.Text = CDate(CStr(DateTime.DaysInMonth(Now().Year, Now().Month)) & "/" & CStr(Now.Month & "/" & CStr(Now.Year))).ToShortDateString
        TextBox2.Text = Now().Year
        ' Clears the shared lookup key so that a key left by an earlier search is not taken as a
        ' new selection. The right-click title is cleared as well.
        Campo_clave_tablas = 0
        tituloEmpresa = ""
        MonedaPredeterminada()
        TextBox1.Focus()
    End Sub

    Private Sub Texto()
        Label1.Text = "Asociación" & "*"
        Label2.Text = "Corresponde al mes de"
        Label3.Text = "de"
        Label4.Text = "Desde Fecha de Venc."
        Label5.Text = "Hasta Fecha de Venc."
        Label7.Text = "Moneda" & "*"
        Label9.Text = "Cotización"
        Label10.Text = "Orden"
        FlatCheckBox1.Text = "Título en Todas las Páginas"
        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "Li&mpiar"
        Tool1.SetToolTip(cmdMostrar, "Muestra el Informe en Formato de Impresion")
        Tool1.SetToolTip(cmdLimpiar, "Limpia la pantalla")

        ' Salir is attached here rather than with a Handles clause, so it is hooked up once, when
        ' Texto runs from _Load.
        AddHandler KeyPress, AddressOf Salir
    End Sub

    ''' <summary>
    ''' Order matters: the labels are set first, then the fields are reset and the default currency
    ''' is loaded. Configuraciones runs last so that the saved window state and colours are applied
    ''' after everything else.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Texto() ' Va al Sub que carga todos los Textos del Interface
        Limpiar() ' Va al Sub que Limpia el Interface
        Call AsignarEventos(Me)
        Configuraciones()
    End Sub

    ''' <summary>
    ''' ArmarCondicion and ArmarOrden fill the condicion, condicionFecha, condicionSaldo and orden
    ''' fields that infPlanilla passes on, so they must run before it and only after validation
    ''' succeeds.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        If Validaciones() = True Then
            ArmarCondicion()
            ArmarOrden()
            infPlanilla()
        End If
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub

    ''' <summary>
    ''' Key filter for the association number. Characters not found in StringCadena are swallowed.
    ''' Enter moves on to Fecha1, and * opens the association search without being typed itself.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Long = Asc(e.KeyChar)
        If InStr(StringCadena, (Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then Fecha1.Focus() ' Esta plantilla, usamos ENTER para pasar el foco al siguiente Objeto Segun sea programado.
            If KeyAscii = 42 Then 'Si pulso la tecla ASTERISCO debe de aparecer una Busqueda de datos
                Buscar_Tabla("ASOCIACION", "DESCRIPCION", "CODASOCIACION", "NUMASOCIACION", "Buscar Asociaciones", "ELIMINADO = 0 AND CODEMPRESA = ", "", "", "RUC", "RUC", "ISNULL(CONVERT(VARCHAR(10),FECHAINGRESO,103),'')", "Fecha de Ingreso", "ISNULL(CONVERT(VARCHAR(10),FECHAANIVERSARIO,103),'')", "Fecha de Aniversario", "", "", "")
                ' A non-zero Campo_clave_tablas after Buscar_Tabla means a row was picked. Its key
                ' goes into Tag, its visible number into Text, and its description is fetched
                ' again for Label6.
                If Campo_clave_tablas <> 0 Then
                    TextBox1.Tag = Campo_clave_tablas
                    TextBox1.Text = Campo_numero_tablas
                    Label6.Text = funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", Campo_clave_tablas, EmpCodigo)
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True ' Si la Tecla presionada, No es correcta, lo deja igual
    End Sub

    ''' <summary>
    ''' Same filter as TextBox1. Enter moves to TextBox3; this field has no search.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Long = Asc(e.KeyChar)
        Dim valid As String = "0123456789" & ChrW(Keys.Back) & ChrW(Keys.Return)
        If InStr(StringCadena, (Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TextBox3.Focus()
        End If
        If KeyAscii = 0 Then e.Handled = True ' Si la Tecla presionada, No es correcta, lo deja igual
    End Sub

    ''' <summary>
    ''' Currency field. * opens the currency search, and on a pick the key, number and description
    ''' are taken from the shared Campo_* values. Unlike TextBox1_KeyPress, the description is not
    ''' fetched again.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, (Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TxtMoneda1.Focus()
            If KeyAscii = 42 Then 'Si pulso la tecla ASTERISCO debe de aparecer una Busqueda de datos
                Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox3.Tag = Campo_clave_tablas
                    TextBox3.Text = Campo_numero_tablas
                    Label8.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True ' Si la Tecla presionada, No es correcta, lo deja igual
    End Sub

    ''' <summary>
    ''' Exchange-rate field. Enter moves to FlatComboBox1, the order combo.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, (Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then FlatComboBox1.Focus()
        End If
        If KeyAscii = 0 Then e.Handled = True ' Si la Tecla presionada, No es correcta, lo deja igual
    End Sub
    ''' <summary>
    ''' Dates take every character. Enter moves on, and * only shows the control's own Mensaje text;
    ''' e.Handled is never set here.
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
    ''' Enter from the order combo goes to cmdMostrar, which ends the Enter chain: TextBox1, Fecha1,
    ''' Fecha2, FlatComboBox2, TextBox2, TextBox3, TxtMoneda1, FlatComboBox1, cmdMostrar.
    ''' </summary>
    Private Sub FlatComboBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FlatComboBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, (Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then cmdMostrar.Focus()
        End If
        If KeyAscii = 0 Then e.Handled = True ' Si la Tecla presionada, No es correcta, lo deja igual
    End Sub

    Private Sub FlatComboBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FlatComboBox2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, (Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TextBox2.Focus()
        End If
        If KeyAscii = 0 Then e.Handled = True ' Si la Tecla presionada, No es correcta, lo deja igual
    End Sub

    ''' <summary>
    ''' Arrow keys move through a ring that skips FlatComboBox1, so arrows there still change its
    ''' selection. Up from TextBox1 wraps round to TxtMoneda1, and Down from TxtMoneda1 wraps back
    ''' to TextBox1.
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
    ''' On leaving the field, descripcion_rango resolves the typed association number into Label6
    ''' for the current company, leaving out deleted rows, and whatever message it returns is shown.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Mensaje(funcion.descripcion_rango(TextBox1, Label6, "ELIMINADO = 0 AND NUMASOCIACION", "ASOCIACION", "DESCRIPCION", EmpCodigo))
    End Sub
    ''' <summary>
    ''' An empty currency falls back to the default currency. Otherwise the number is turned into
    ''' its CODMONEDA in Tag. A Tag of 0 means no match, so the decimals and exchange rate are left
    ''' untouched.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Mensaje(funcion.descripcion_rango(TextBox3, Label8, "NUMMONEDA", "MONEDA", "DESMONEDA", EmpCodigo))
        If TextBox3.Text.Trim = "" Then
            MonedaPredeterminada()
        Else
            TextBox3.Tag = funcion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", RTrim(TextBox3.Text), EmpCodigo)
            If Val(TextBox3.Tag) = 0 Then
                Exit Sub
            Else
                DecimalMoneda()
                MonedaCotizacion()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Moves the end date to the last day of the start date's month. A start in month 2 of a leap
    ''' year gives day 29 of that month as the end, whatever end date was typed before.
    ''' </summary>
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje, Nothing)
        If Not Fecha1.FechaCadena = "" Then
            Fecha2.Text = CStr(CDate(CStr(DateTime.DaysInMonth(Fecha1.FechaDate.Year, Fecha1.FechaDate.Month)) & "/" & CStr(Fecha1.FechaDate.Month) & "/" & CStr(Fecha1.FechaDate.Year)))
        End If
    End Sub

    ''' <summary>
    ''' Keeps the month combo in step with the end date. Month n selects index n-1, which matches
    ''' the order of the names in cargarcombobox2.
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
    ''' Checks run in a fixed order and stop at the first failure, which shows a message, moves
    ''' focus to the field at fault and returns False. An end date equal to the start date passes;
    ''' only an end strictly earlier than the start is refused.
    ''' </summary>
    Public Function Validaciones() As Boolean

        If TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese una Asociación", Nothing)
            TextBox1.Focus()
            Return False
        End If
        If Fecha1.FechaCadena = "" Then
            Mensaje("Ingrese la fecha desde", Nothing) : Fecha1.Focus() : Return False
        End If
        If Fecha2.FechaCadena = "" Then
            Mensaje("Ingrese la fecha hasta", Nothing) : Fecha2.Focus() : Return False
        End If

        ' Both dates are already known to be non-empty at this point, so this only compares them.
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Mensaje("La fecha hasta debe ser mayor a la fecha desde", Nothing) : Fecha2.Focus() : Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Builds SQL filter fragments used by the report query: condicion for the PD alias,
    ''' condicionFecha for the D alias, and condicionSaldo as a bare start datetime. All three are
    ''' emptied first so that nothing is left over from the previous run.
    ''' </summary>
    Private Sub ArmarCondicion()
        condicion = ""
        condicionFecha = ""
        condicionSaldo = ""
        If TextBox1.Text.Length <> 0 Then
            ' Single quotes are doubled so the number stays inside the SQL literal; O'Neil becomes
            ' O''Neil.
            condicion = condicion & " AND A.NUMASOCIACION = '" & TextBox1.Text.Replace("'", "''") & "'"
        End If
        ' When reached through cmdMostrar_Click, Validaciones has already required both dates, so
        ' only this block applies there. The start is bounded at 00:00:00 and the end at 23:59:59,
        ' so rows due on the last day are still included.
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion & " AND PD.FECHAVCTO  >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME)"
            condicion = condicion & " AND CAST(PD.FECHAVCTO AS DATETIME) <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
            condicionFecha = condicionFecha & " AND D.FECHAVCTO  >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME)"
            condicionFecha = condicionFecha & " AND CAST(D.FECHAVCTO AS DATETIME) <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
            condicionSaldo = condicionSaldo & " CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            condicion = condicion & " AND PD.FECHAVCTO >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) "
            condicionFecha = condicionFecha & " AND D.FECHAVCTO >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) "
            condicionSaldo = condicionSaldo & " CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion & " AND PD.FECHAVCTO <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
            condicionFecha = condicionFecha & "  CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If

    End Sub

    ''' <summary>
    ''' Turns the order combo's text into an ORDER BY column list. Any text that matches none of
    ''' these cases, including no selection, leaves orden empty.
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
    ''' The checkbox becomes 1 or 0 for "title on every page". Val on the currency Tag gives 0 when
    ''' it is empty. A new viewer and report are created on every call, so each press opens its own
    ''' maximised window.
    ''' </summary>
    Private Sub infPlanilla()
        Dim imprimir As Byte
        If FlatCheckBox1.Checked Then imprimir = 1 Else imprimir = 0
        Ver = New VerInformes
        reporte = New Reportes.infRangoPlanillaDescuento
        reporte.SetDataSource(informe.infRangoPlanillaDescuento(TextBox1.Text, Label6.Text, Fecha1.FechaCadena, Fecha2.FechaCadena, Val(TextBox3.Tag), Label8.Text, TxtMoneda1.Text, canDecimales, FlatComboBox2.Text, RTrim(TextBox2.Text), imprimir, condicion, condicionFecha, condicionSaldo, orden, tituloEmpresa.Trim))

        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

    ''' <summary>
    ''' Loads the prioritised default currency and binds Label8 and TextBox3 to the first row of its
    ''' "Table". TextBox3 gets both Text (NUMMONEDA) and Tag (CODMONEDA). The old bindings are
    ''' cleared first because adding a second binding for the same property would throw.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Try
            Dim mon As New DataSet
            mon = funcion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")
            TextBox3.DataBindings.Clear()
            Label8.DataBindings.Clear()
            Label8.DataBindings.Add(New Binding("Text", mon, "Table.DESMONEDA"))
            TextBox3.DataBindings.Add(New Binding("Text", mon, "Table.NUMMONEDA"))
            TextBox3.DataBindings.Add(New Binding("Tag", mon, "Table.CODMONEDA"))
            ' The exchange rate depends on the Tag that was just bound, so it must be fetched
            ' after the bindings are in place.
            MonedaCotizacion()
        Catch ex As Exception
            MsgBox("Error" & vbCrLf & ex.Message)
        Finally
            ' Runs even after an error, so an empty currency number always produces the warning.
            If TextBox3.Text = "" Then Mensaje("No existe una moneda predeterminada, por favor ingrese una", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' DecimalMoneda runs first so that TxtMoneda1 has its decimal count before the rate is written
    ''' into it. The rate is looked up for the currency in TextBox3.Tag on the end date, Fecha2.
    ''' </summary>
    Private Sub MonedaCotizacion()

        Try
            DecimalMoneda()
            Dim mon As New DataSet

            mon = funcion.Moneda_Cotizacion(EmpCodigo, TextBox3.Tag, Fecha2.FechaCadena)
            TxtMoneda1.DataBindings.Clear()
            ' The binding is added and then cleared straight away. This leaves the first row's
            ' Cotizacion1Venta value in the text without keeping the control tied to the DataSet,
            ' so the user can overwrite it.
            TxtMoneda1.DataBindings.Add(New Binding("Text", mon, "Table.Cotizacion1Venta"))
            TxtMoneda1.DataBindings.Clear()
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)

        Catch ex As Exception
            MsgBox("Error" & vbCrLf & ex.Message)
        Finally
            ' The warning fires when the text is not a number or is 0, for example when no rate
            ' row exists for that date.
            If Not IsNumeric(TxtMoneda1.Text) OrElse CDbl(TxtMoneda1.Text) = 0 Then Mensaje("No existe una cotización cargada para la fecha " & Fecha2.FechaCadena & " , por favor ingrese una", Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Sets two separate decimal counts. TxtMoneda1 shows 0 decimals or CANDECIMALESIMPORTE
    ''' depending on the company-level flag. canDecimales, which is passed to the report, is 0 only
    ''' when the currency's DECIMALES column is "0"; any other value gives CANDECIMALESIMPORTE.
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
    End Sub

    ''' <summary>
    ''' These strings must match the cases in ArmarOrden exactly, and their order fixes index 2
    ''' ("C.I.") as the default chosen in Limpiar.
    ''' </summary>
    Private Sub cargarcombobox()
        FlatComboBox1.Items.Clear()
        FlatComboBox1.Items.Add("APELLIDO")
        FlatComboBox1.Items.Add("CUOTA DESC")
        FlatComboBox1.Items.Add("C.I.")
        FlatComboBox1.Items.Add("NRO. DE ORDEN")
    End Sub
    ''' <summary>
    ''' Index equals month minus one, which Fecha2_Validated relies on. The selected name is also
    ''' passed to the report as text.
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

    ''' <summary>
    ''' A right click asks for a company title and then runs the normal Mostrar path, including
    ''' validation. Cancelling InputBox gives an empty title. The title stays in effect for later
    ''' clicks until Limpiar clears it.
    ''' </summary>
    Private Sub cmdMostrar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdMostrar.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            tituloEmpresa = InputBox("Ingrese el nombre de la Empresa")
            cmdMostrar_Click(sender, e)
        End If
    End Sub
End Class
End Namespace
