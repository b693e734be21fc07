' Collects the filters for a loan report (a range of association numbers, a due-date range, and a
' currency with its exchange rate) and opens the resulting report in a new viewer window. On load
' it sets the captions, clears the inputs, loads the default currency and its rate, and then
' restores the window state and gradient colours from ElriVo.xml beside the executing assembly;
' closing writes those three settings back. Key handlers move focus between the inputs and open
' lookups that fill a field's Text, Tag and description label. The Mostrar button validates the
' ranges, builds a SQL fragment and an order flag into fields, and passes them with the other
' inputs to informe.infRangoPrestamosPendientes.
Imports System.IO
Imports System.Xml

Namespace Prestamos
Partial Class RangoPrestamosPendientes
    ''' <summary>
    ''' tipo carries the sort choice from ArmarOrden to the report call: 0 when RadioButton1 is
    ''' checked, 1 otherwise.
    ''' </summary>
    Dim i, tipo As Integer
    ''' <summary>
    ''' condicion is rebuilt from empty by ArmarCondicion on every Mostrar click and read by
    ''' infPrestamosPendientes, so ArmarCondicion must run first. orden is only reset by ArmarOrden.
    ''' </summary>
    Dim condicion, orden As String
    ''' <summary>
    ''' canDecimales is set by DecimalMoneda to 0 or CANDECIMALESIMPORTE, from the selected
    ''' currency's DECIMALES column, and is passed to the report.
    ''' </summary>
    Dim canDecimales As Long
    Dim Color1, Color2 As String

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region "Colores"

    ''' <summary>
    ''' Handles both colour pickers, so changing either one repaints the gradient and refreshes both
    ''' stored names that _Closing later writes to the XML file.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Refresh()
        ' Colours are stored by Name; Configuraciones rebuilds them with Color.FromName, or from the hex
        ' value that Name holds for a custom colour.
        ' These are the only assignments to Color1 and Color2.
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString

    End Sub

    ''' <summary>
    ''' Fills the client area with a diagonal gradient that runs from TopLeftColor to
    ''' BottomRightColor. The brush is disposed in Finally, so it is released even when filling
    ''' fails.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim myBrush As Brush = Nothing

        ' Do nothing if the top left color has not been initialized yet
        Try
            ' Besides the case in the comment above, the empty Catch also absorbs the exception
            ' LinearGradientBrush raises for a zero-width or zero-height rectangle, such as a
            ' minimized form.
            myBrush = New Drawing2D.LinearGradientBrush(ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(myBrush, ClientRectangle)
        Catch
        Finally
            If myBrush IsNot Nothing Then myBrush.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The gradient is sized to ClientRectangle, so a resize must repaint the whole form or the old
    ''' gradient would remain in the newly exposed area.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Refresh()
    End Sub

#End Region

#Region "Configuraciones del Formulario"

    ''' <summary>
    ''' Reads per-form settings: each add element under configuration/Usuario is matched on its key
    ''' attribute against this form's Name. For a form named F, the key F holds the window state
    ''' ("1" means maximized, any other value means normal), and the keys FColor1 and FColor2 hold
    ''' the two gradient colours.
    ''' </summary>
    Private Sub Configuraciones() 'PROCEDIMIENTO
        Dim Ensamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim info As IO.FileInfo
        Dim Consulta1 As XmlNode
        Dim Ruta As String = Ensamblado.Location
        Dim Directorio As String = Ruta
        Directorio = IO.Path.GetDirectoryName(Ruta)
        ' The settings file must exist next to the executing assembly; XmlDocument.Load throws
        ' otherwise, and nothing in this method catches it.
        info = New IO.FileInfo(Directorio & "\ElriVo.xml")
        Dim TM As New XmlDocument
        TM.Load(info.FullName)
        For Each Consulta1 In TM("configuration")("Usuario")
            If Consulta1.Name = "add" Then
                If Consulta1.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Consulta1.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else : Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If Consulta1.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    TopLeftColor.Color = ColorDesdeNombre(Consulta1.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If Consulta1.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(Consulta1.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirrors Configuraciones in reverse. It only overwrites the value attribute of add entries
    ''' whose key already exists, so a key that is absent from the file is never created and that
    ''' setting is simply not saved.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim Ensamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim info As IO.FileInfo
        Dim Consulta1 As XmlNode
        Dim Ruta As String = Ensamblado.Location
        Dim Directorio As String = Ruta
        Directorio = IO.Path.GetDirectoryName(Ruta)
        info = New IO.FileInfo(Directorio & "\ElriVo.xml")
        Dim TM As New XmlDocument
        TM.Load(info.FullName)
        For Each Consulta1 In TM("configuration")("Usuario")
            If Consulta1.Name = "add" Then
                If Consulta1.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        Consulta1.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        Consulta1.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If Consulta1.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    Consulta1.Attributes.GetNamedItem("value").Value = Color1
                End If
                If Consulta1.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    Consulta1.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' The whole document is saved back to the same path, which also keeps the settings of
        ' other forms stored under Usuario.
        TM.Save(info.FullName)
    End Sub

#End Region

#Region "Salir"
    ''' <summary>
    ''' Attached to the form's own KeyPress event by Texto, not through Handles; it closes the form
    ''' when the character code is 27.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim tecla As Short = Asc(e.KeyChar)
        If tecla = 27 Then Me.Close()
    End Sub
#End Region

    ''' <summary>
    ''' Resets every filter to its starting state. The dates are reset and then set to today's short
    ''' date, and the checkbox and first radio button are selected by default.
    ''' </summary>
    Private Sub Limpiar()
        TextBox1.Text = ""
        Label6.Text = ""
        TextBox2.Text = ""
        Label3.Text = ""
        TextBox3.Text = ""
        Label8.Text = ""
        TxtMoneda1.ResetText()
        Fecha1.ResetText()
        Fecha2.ResetText()
        FlatCheckBox1.Checked = True
        RadioButton1.Checked = True
        Fecha1.Text = Now.ToShortDateString
        Fecha2.Text = Now.ToShortDateString
        ' Clears the shared lookup key before any search, so that a stale selection is not
        ' mistaken for a new one by the Campo_clave_tablas checks in the KeyPress handlers.
        MdBuscador.Campo_clave_tablas = 0
        ' Also refills TextBox3, Label8 and TxtMoneda1 from the default currency, so clearing the
        ' form performs database lookups.
        MonedaPredeterminada()

        TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Sets the captions and tooltips. The asterisk marks the association range and currency
    ''' fields. Texto runs only once, from _Load, so the Salir handler is added only once.
    ''' </summary>
    Private Sub Texto()
        Label1.Text = "Desde Asociación" & "*"
        Label2.Text = "Hasta Asociación" & "*"
        Label4.Text = "Desde Fecha de Venc."
        Label5.Text = "Hasta Fecha de Venc."
        Label7.Text = "Moneda" & "*"
        Label9.Text = "Cotización"
        FlatCheckBox1.Text = "Título en Todas las Páginas"
        RadioButton1.Text = "Orden Alfabético"
        RadioButton2.Text = "Orden Numérico"
        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "Li&mpiar"
        Tool1.SetToolTip(Me.cmdMostrar, "Muestra el Informe en Formato de Impresion")
        Tool1.SetToolTip(Me.cmdLimpiar, "Limpia la pantalla")

        AddHandler KeyPress, AddressOf Salir

    End Sub

    ''' <summary>
    ''' Order matters: the captions come first, then Limpiar loads the default currency, events are
    ''' wired, and finally the saved window state and colours are applied over the defaults.
    ''' </summary>
    Private Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Texto()
        Limpiar()
        Call AsignarEventos(Me)
        Configuraciones() 'INVOCACION
    End Sub

    ''' <summary>
    ''' Validation gates everything else. ArmarCondicion and ArmarOrden must fill condicion and tipo
    ''' before infPrestamosPendientes reads them.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        If Validaciones() = True Then
            ArmarCondicion()
            ArmarOrden()
            infPrestamosPendientes()
        Else
            Exit Sub
        End If
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub

    ''' <summary>
    ''' Enter moves focus to TextBox2. Character code 42 opens the association lookup; when a row is
    ''' chosen, Tag gets its key, Text its number and Label6 its description. Setting Tecla to 0
    ''' then marks the key as handled, so the character is not typed.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim Tecla As Long
        Tecla = Asc(e.KeyChar)
        If Tecla = Keys.Enter Then
            TextBox2.Focus()
        End If
        If Tecla = 42 Then
            Buscar_Tabla("ASOCIACION", "DESCRIPCION", "CODASOCIACION", "NUMASOCIACION", "Buscar Asociaciones", "ELIMINADO = 0 AND CODEMPRESA = ", "", "", "RUC", "RUC", "ISNULL(CONVERT(VARCHAR(10),FECHAINGRESO,103),'')", "Fecha de Ingreso", "ISNULL(CONVERT(VARCHAR(10),FECHAANIVERSARIO,103),'')", "Fecha de Aniversario", "", "", "")

            If Campo_clave_tablas <> 0 Then
                TextBox1.Tag = Campo_clave_tablas
                TextBox1.Text = Campo_numero_tablas
                Label6.Text = funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", Campo_clave_tablas, EmpCodigo)
            End If
            Tecla = 0
        End If
        If Tecla = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim Tecla As Long
        Tecla = Asc(e.KeyChar)
        If Tecla = Keys.Enter Then
            Fecha1.Focus()
        End If
        If Tecla = 42 Then
            Buscar_Tabla("ASOCIACION", "DESCRIPCION", "CODASOCIACION", "NUMASOCIACION", "Buscar Asociaciones", "ELIMINADO = 0 AND CODEMPRESA = ", "", "", "RUC", "RUC", "ISNULL(CONVERT(VARCHAR(10),FECHAINGRESO,103),'')", "Fecha de Ingreso", "ISNULL(CONVERT(VARCHAR(10),FECHAANIVERSARIO,103),'')", "Fecha de Aniversario", "", "", "")

            If Campo_clave_tablas <> 0 Then
                TextBox2.Tag = Campo_clave_tablas
                TextBox2.Text = Campo_numero_tablas
                Label3.Text = funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", Campo_clave_tablas, EmpCodigo)
            End If
            Tecla = 0
        End If
        If Tecla = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Any character not found in StringCadena is swallowed. Because the Enter and lookup checks
    ''' sit in the Else branch, they take effect only if those characters are themselves in
    ''' StringCadena. The lookup takes its description directly from Campo_descripcion_tablas
    ''' instead of querying it again.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = Keys.Enter Then
                TxtMoneda1.Focus()
            End If
            If tecla = 42 Then
                Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox3.Tag = Campo_clave_tablas
                    TextBox3.Text = Campo_numero_tablas
                    Label8.Text = Campo_descripcion_tablas
                End If
                tecla = 0
            End If
        End If
        If tecla = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Applies the same StringCadena filter as TextBox3; Enter moves focus to the Mostrar button.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = Keys.Enter Then
                cmdMostrar.Focus()
            End If
        End If
        If tecla = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Enter moves focus to Fecha2; character code 42 shows the date control's own Mensaje text.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        If tecla = Keys.Enter Then Fecha2.Focus()
        If tecla = 42 Then Mensaje(Fecha1.Mensaje, Nothing)
    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        If tecla = Keys.Enter Then TextBox3.Focus()
        If tecla = 42 Then Mensaje(Fecha2.Mensaje, Nothing)
    End Sub

    ''' <summary>
    ''' The Up and Down arrows move focus around a ring of six controls: TextBox1, TextBox2, Fecha1,
    ''' Fecha2, TextBox3, TxtMoneda1, and back to TextBox1. The handlers below follow the same
    ''' order, with Up going the reverse way.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda1.Focus()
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

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha2.Focus()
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
                TextBox3.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' After the field is left, descripcion_rango fills Label6 from the typed number, and whatever
    ''' it returns is shown through Mensaje.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Mensaje(funcion.descripcion_rango(TextBox1, Label6, "ELIMINADO = 0 AND NUMASOCIACION", "ASOCIACION", "DESCRIPCION", EmpCodigo))
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(funcion.descripcion_rango(TextBox2, Label3, "ELIMINADO = 0 AND NUMASOCIACION", "ASOCIACION", "DESCRIPCION", EmpCodigo))
    End Sub

    ''' <summary>
    ''' Leaving TextBox3 empty restores the default currency. Otherwise the typed NUMMONEDA is
    ''' turned into its CODMONEDA in Tag, and the decimals and rate are refreshed.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Mensaje(funcion.descripcion_rango(TextBox3, Label8, "NUMMONEDA", "MONEDA", "DESMONEDA", EmpCodigo))
        If TextBox3.Text.Trim = "" Then
            MonedaPredeterminada()
            Exit Sub
        End If
        TextBox3.Tag = funcion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", RTrim(TextBox3.Text), EmpCodigo)
        ' When Val of the looked-up code is 0, the previous decimals and exchange rate are left
        ' unchanged.
        If Val(TextBox3.Tag) = 0 Then
            Exit Sub
        Else
            DecimalMoneda()
            MonedaCotizacion()
        End If
    End Sub

    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje, Nothing)
    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje, Nothing)
        ' An empty Fecha2 falls back to today, so the upper due-date bound and the rate date are
        ' filled after leaving the field.
        If Fecha2.FechaCadena = "" Then
            Fecha2.Text = Now.ToShortDateString
        End If
    End Sub

    ''' <summary>
    ''' Returns False and focuses the offending field when a range is reversed. One-sided or empty
    ''' ranges always pass.
    ''' </summary>
    Public Function Validaciones() As Boolean

        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            ' When both values are numeric they are compared as numbers. For example, from 9 to 10
            ' passes here, whereas a string comparison would rank "10" below "9" and reject it.
            If IsNumeric(TextBox1.Text.Trim) And IsNumeric(TextBox2.Text.Trim) Then
                If CLng(TextBox2.Text) < CLng(TextBox1.Text) Then
                    Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....", Nothing)
                    TextBox2.Focus()
                    Return False
                End If
            Else
                If TextBox2.Text < TextBox1.Text Then
                    Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....", Nothing)
                    TextBox2.Focus()
                    Return False
                End If
            End If
        End If

        ' The dates are checked only when both are filled; equal dates pass.
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Mensaje("La fecha debe ser mayor", Nothing)
                Fecha2.Focus()
                Return False
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Builds the text that follows the report query's conditions: optional association bounds,
    ''' then GROUP BY P.ORDENCOMPRANRO, then an optional HAVING clause on each group's latest
    ''' PD.FECHAVCTO. Single quotes in the typed values are doubled before they are embedded.
    ''' Because the text opens with AND, it must follow an existing WHERE condition.
    ''' </summary>
    Private Sub ArmarCondicion()
        condicion = ""
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            If IsNumeric(TextBox1.Text.Trim) Then
                condicion = condicion & " AND A.NUMASOCIACION >= CONVERT(NUMERIC(10),'" & Replace(TextBox1.Text, "'", "''") & "')"
            Else
                condicion = condicion & " AND A.NUMASOCIACION >= '" & Replace(TextBox1.Text, "'", "''") & "' "
            End If
            If IsNumeric(TextBox2.Text.Trim) Then
                condicion = condicion & " AND A.NUMASOCIACION <= CONVERT(NUMERIC(10),'" & Replace(TextBox2.Text, "'", "''") & "') "
            Else
                condicion = condicion & " AND A.NUMASOCIACION <= '" & Replace(TextBox2.Text, "'", "''") & "' "
            End If
        End If
        ' The one-sided bounds always compare as strings. From 5 with no upper bound gives " AND
        ' A.NUMASOCIACION >= '5' GROUP BY P.ORDENCOMPRANRO ".
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length = 0 Then
            condicion = condicion + " AND A.NUMASOCIACION >= '" & Replace(TextBox1.Text, "'", "''") & "'"
        End If
        If TextBox1.Text.Length = 0 And TextBox2.Text.Length <> 0 Then
            condicion = condicion + " AND A.NUMASOCIACION <= '" & Replace(TextBox2.Text, "'", "''") & "' "
        End If

        condicion = condicion & " GROUP BY P.ORDENCOMPRANRO "

        ' The lower date is taken from 00:00:00 and the upper date to 23:59:59, so both end days
        ' are included in full.
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion + " HAVING MAX(PD.FECHAVCTO)  >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME)" & _
                                  " AND CAST(MAX(PD.FECHAVCTO) AS DATETIME) <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "

        End If

        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            condicion = condicion + " HAVING MAX(PD.FECHAVCTO) >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) "
        End If

        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion + " HAVING MAX(PD.FECHAVCTO) <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If

    End Sub

    ''' <summary>
    ''' tipo follows the two radio buttons, whose captions in Texto are alphabetical and numeric
    ''' order.
    ''' </summary>
    Private Sub ArmarOrden()
        orden = ""
        If RadioButton1.Checked = True Then
            tipo = 0
        Else : tipo = 1
        End If
    End Sub

    ''' <summary>
    ''' mostrar is 1 when FlatCheckBox1, captioned as a title on every page, is checked. Each call
    ''' creates a new viewer window and report, so earlier reports stay open.
    ''' </summary>
    Private Sub infPrestamosPendientes()
        Dim mostrar As Byte

        If FlatCheckBox1.Checked = True Then
            mostrar = 1
        Else : mostrar = 0
        End If

        Ver = New VerInformes
        reporte = New Reportes.infRangoPrestamosCancelados
        ' The descriptions come from the labels, not the text boxes, and the currency is passed as
        ' its code from TextBox3.Tag, together with the label, rate text, decimals, condicion and
        ' tipo.
        reporte.SetDataSource(informe.infRangoPrestamosPendientes(Label6.Text, Label3.Text, Fecha1.FechaCadena, Fecha2.FechaCadena, Val(TextBox3.Tag), Label8.Text, TxtMoneda1.Text, canDecimales, mostrar, condicion, tipo))

        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

    ''' <summary>
    ''' Loads the currency with the highest PRIORIDAD through funcion.Predeterminado and binds its
    ''' name, number and code to Label8 and TextBox3. Any exception is swallowed, and the Finally
    ''' block warns if no currency number ended up in TextBox3.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Try
            Dim Ds As New DataSet
            Ds = funcion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")
            ' Existing bindings must be cleared first, because adding a second binding for the
            ' same property throws. These bindings stay attached until the next clear.
            TextBox3.DataBindings.Clear()
            Label8.DataBindings.Clear()
            Label8.DataBindings.Add(New Binding("Text", Ds, "Table.DESMONEDA"))
            TextBox3.DataBindings.Add(New Binding("Text", Ds, "Table.NUMMONEDA"))
            TextBox3.DataBindings.Add(New Binding("Tag", Ds, "Table.CODMONEDA"))
            MonedaCotizacion()
        Catch ex As Exception
        Finally
            If TextBox3.Text = "" Then
                Mensaje("No existe una moneda predeterminada, por favor ingrese una", Nothing)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reads the selling rate (Cotizacion1Venta) for the currency code in TextBox3.Tag on the
    ''' Fecha2 date, so the rate depends on whatever Fecha2 held at the time of the call.
    ''' </summary>
    Private Sub MonedaCotizacion()
        Try
            DecimalMoneda()
            Dim Ds As New DataSet
            Ds = funcion.Moneda_Cotizacion(EmpCodigo, TextBox3.Tag, Fecha2.FechaCadena)
            TxtMoneda1.DataBindings.Clear()
            ' Adding the binding copies the first row's value into Text; clearing it right after
            ' keeps that value while detaching TxtMoneda1 from the DataSet.
            TxtMoneda1.DataBindings.Add(New Binding("Text", Ds, "Table.Cotizacion1Venta"))
            TxtMoneda1.DataBindings.Clear()
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        Catch ex As Exception
            MsgBox("Error" & vbCrLf & ex.Message)
        Finally
            ' This check also runs after a failed lookup, so the user is prompted to enter a rate
            ' whenever the field holds zero.
            If TxtMoneda1.Text = 0 Then
                Mensaje("No existe una cotización cargada para la fecha " & Fecha2.FechaCadena & " , por favor ingrese una", Nothing)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sets two separate precisions: the input's displayed decimals depend on the company setting
    ''' from DecimalPrincipal, while canDecimales for the report depends on the currency's DECIMALES
    ''' column, where "0" means none.
    ''' </summary>
    Private Sub DecimalMoneda()
        If funcion.DecimalPrincipal(EmpCodigo) = False Then
            TxtMoneda1.TxtMonedaDecimales = 0
        Else : TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If
        If funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox3.Tag, EmpCodigo) = "0" Then
            canDecimales = 0
        Else
            canDecimales = CANDECIMALESIMPORTE
        End If
    End Sub

End Class
End Namespace
