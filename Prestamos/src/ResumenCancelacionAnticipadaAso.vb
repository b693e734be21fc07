' A report-criteria form that collects an association number range, a cancellation date range, a
' currency and its exchange rate, then opens a Crystal Reports summary in a separate viewer. Load
' fills captions, clears the fields and loads the default currency, then restores window state and
' gradient colours from an XML settings file next to the assembly; closing writes those values
' back. The Mostrar button runs four steps in fixed order: Validaciones, ArmarCondicion,
' ArmarOrden and infResumen. The last step reads the condicion, tipo and canDecimales fields that
' the earlier steps fill in.
Option Strict Off
Option Explicit On 
Imports CrystalDecisions.CrystalReports.Engine
Imports System.IO
Imports System.Xml
Namespace Prestamos
Public Class ResumenCancelacionAnticipadaAso
    ''' <summary>
    ''' Sort mode for the report: 0 when RadioButton1 (alphabetical) is checked and 1 otherwise.
    ''' ArmarOrden sets it and infResumen passes it as a Byte.
    ''' </summary>
    Private tipo As Integer
    ''' <summary>
    ''' SQL filter fragment that ArmarCondicion rebuilds from scratch on every Mostrar. Each piece
    ''' starts with AND so it can be appended after an existing condition.
    ''' </summary>
    Private condicion As String
    Private orden As String
    ''' <summary>
    ''' Set by DecimalMoneda to 0 or CANDECIMALESIMPORTE, depending on the selected currency's
    ''' DECIMALES column, and handed to the report.
    ''' </summary>
    Private canDecimales As Long
    ''' <summary>
    ''' Colour names captured in ColorChanged and written to the settings file by _Closing.
    ''' </summary>
    Private Color1 As String
    Private Color2 As String

    ''' <summary>
    ''' Repaints so the background gradient picks up the new colours, and records their names for
    ''' saving on close.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged

        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString

    End Sub

    ''' <summary>
    ''' Fills the client area with a diagonal gradient from TopLeftColor to BottomRightColor. Errors
    ''' are swallowed because the gradient brush constructor throws on an empty rectangle, for
    ''' example when the form is minimized. The Finally block still disposes whatever brush was
    ''' created.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        'Create the brush.
        Dim brush As Brush

        Try

            'Create the brush.
            brush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.TopLeftColor.Color, Me.BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)

            'Fill the form's client rectangle.
            e.Graphics.FillRectangle(brush, Me.ClientRectangle)

        Catch ex As Exception

        Finally
            'Dispose of the brush after use.
            If Not (brush Is Nothing) Then brush.Dispose()

        End Try
    End Sub

    ''' <summary>
    ''' A full repaint is needed so the gradient stretches over the new client size instead of only
    ''' the newly exposed strip.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Walks the child nodes of configuration/Usuario in the settings file, which must exist with
    ''' that element. For a form whose Name is N, it reads key N (value "1" means maximized,
    ''' anything else normal), NColor1 and NColor2; keys for other forms are ignored.
    ''' </summary>
    Private Sub Configuraciones()

        'Cargar Color De Fondo en la Ultima Llamada
        Dim MiAsemblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim MiAutoriz As System.Xml.XmlNode
        Dim StrUbicacionArchivo As String = MiAsemblado.Location
        Dim StrDirectorio As String = Path.GetDirectoryName(StrUbicacionArchivo)
        Dim StrArchAutorizacion As New FileInfo(StrDirectorio & "\ElriVo.xml")
        Dim XmlArchivo As New XmlDocument
        Dim MiColeccion As System.Collections.IEnumerator

        XmlArchivo.Load(StrArchAutorizacion.FullName)
        MiColeccion = CType(XmlArchivo.Item("configuration").Item("Usuario"), XmlElement).GetEnumerator
        While MiColeccion.MoveNext()
            MiAutoriz = CType(MiColeccion.Current, XmlNode)
            ' Comments and any other non-"add" nodes are skipped before their key and value
            ' attributes are read.
            If Not MiAutoriz.Name = "add" Then
                Continue While
            End If
            If MiAutoriz.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                If MiAutoriz.Attributes.GetNamedItem("value").Value = "1" Then
                    Me.WindowState = FormWindowState.Maximized
                Else
                    Me.WindowState = FormWindowState.Normal
                End If
            End If

            If MiAutoriz.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                Me.TopLeftColor.Color = ColorDesdeNombre(MiAutoriz.Attributes.GetNamedItem("value").Value.ToString)
            End If

            If MiAutoriz.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                Me.BottomRightColor.Color = ColorDesdeNombre(MiAutoriz.Attributes.GetNamedItem("value").Value.ToString)
            End If
        End While

    End Sub

    ''' <summary>
    ''' Mirrors Configuraciones: it only overwrites values of entries that already exist, so a key
    ''' missing from the file is never created. It then saves the whole document over the same file.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        'Guardar Configuracion Pantalla
        Dim MiAsemblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim MiAutoriz As System.Xml.XmlNode
        Dim StrUbicacionArchivo As String = MiAsemblado.Location
        Dim StrDirectorio As String = Path.GetDirectoryName(StrUbicacionArchivo)
        Dim StrArchAutorizacion As New FileInfo(StrDirectorio & "\ElriVo.xml")
        Dim XmlArchivo As New XmlDocument
        Dim MiColeccion As System.Collections.IEnumerator

        XmlArchivo.Load(StrArchAutorizacion.FullName)
        MiColeccion = CType(XmlArchivo.Item("configuration").Item("Usuario"), XmlElement).GetEnumerator
        While MiColeccion.MoveNext()
            MiAutoriz = CType(MiColeccion.Current, XmlNode)
            If Not MiAutoriz.Name = "add" Then
                Continue While
            End If
            If MiAutoriz.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                If Me.WindowState = FormWindowState.Maximized Then
                    MiAutoriz.Attributes.GetNamedItem("value").Value = "1"
                Else
                    MiAutoriz.Attributes.GetNamedItem("value").Value = "0"
                End If
            End If

            If MiAutoriz.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                MiAutoriz.Attributes.GetNamedItem("value").Value = Color1
            End If

            If MiAutoriz.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                MiAutoriz.Attributes.GetNamedItem("value").Value = Color2
            End If
        End While
        XmlArchivo.Save(StrArchAutorizacion.FullName)
    End Sub

    ''' <summary>
    ''' Attached to the form's KeyPress in Texto; character code 27 (Escape) closes the form.
    ''' </summary>
    Private Sub Salir(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns every field to its starting state. The dates are set to today after ResetText, and
    ''' Campo_clave_tablas is zeroed so a previous lookup result is not reused. The default currency
    ''' and its rate are reloaded before focus goes back to the first box.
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
        Campo_clave_tablas = 0
        MonedaPredeterminada()
        TextBox1.Focus()
    End Sub

    Private Sub Texto()
        Label1.Text = "Desde Asociación*"
        Label2.Text = "Hasta Asociación*"
        Label4.Text = "Desde Fecha de Cancelación"
        Label5.Text = "Hasta Fecha de Cancelación"
        Label7.Text = "Moneda*"
        Label9.Text = "Cotización"
        FlatCheckBox1.Text = "Título en Todas las Páginas"
        RadioButton1.Text = "Orden Alfabético"
        RadioButton2.Text = "Orden Numérico"
        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "Li&mpiar"
        Tool1.SetToolTip(cmdMostrar, "Muestra el Informe en Formato de Impresion")
        Tool1.SetToolTip(cmdLimpiar, "Limpia la pantalla")
        ' Texto runs once from Load, so Salir is attached once; calling Texto again would attach
        ' it a second time.
        AddHandler KeyPress, AddressOf Salir
    End Sub

    ''' <summary>
    ''' Captions and cleared fields come first, which loads the default currency. Saved window state
    ''' and colours are applied last, so they win over any defaults.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Texto()
        Limpiar()
        AsignarEventos(Me)
        Configuraciones()
    End Sub

    ''' <summary>
    ''' The order matters: infResumen reads condicion and tipo, so they must be rebuilt before it
    ''' runs. Nothing is built when validation fails.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        If Validaciones() Then
            ArmarCondicion()
            ArmarOrden()
            infResumen()
        End If
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub

    ''' <summary>
    ''' Enter moves to TextBox2. '*' opens the association lookup, and a nonzero Campo_clave_tablas
    ''' afterwards means a row was chosen: Tag gets the internal key, Text the visible number, and
    ''' Label6 the description. KeyAscii is zeroed so the '*' is not typed into the box.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Long = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TextBox2.Focus()
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("ASOCIACION", "DESCRIPCION", "CODASOCIACION", "NUMASOCIACION", "Buscar Asociaciones", "ELIMINADO = 0 AND CODEMPRESA = ", "", "", "RUC", "RUC", "ISNULL(CONVERT(VARCHAR(10),FECHAINGRESO,103),'')", "Fecha de Ingreso", "ISNULL(CONVERT(VARCHAR(10),FECHAANIVERSARIO,103),'')", "Fecha de Aniversario", "", "", "")
            If CDbl(Campo_clave_tablas) Then
                TextBox1.Tag = Campo_clave_tablas
                TextBox1.Text = Campo_numero_tablas
                Label6.Text = funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", Campo_clave_tablas, EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same behaviour as TextBox1_KeyPress for the upper bound, filling Label3 and moving to Fecha1
    ''' on Enter.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Long = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            Fecha1.Focus()
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("ASOCIACION", "DESCRIPCION", "CODASOCIACION", "NUMASOCIACION", "Buscar Asociaciones", "ELIMINADO = 0 AND CODEMPRESA = ", "", "", "RUC", "RUC", "ISNULL(CONVERT(VARCHAR(10),FECHAINGRESO,103),'')", "Fecha de Ingreso", "ISNULL(CONVERT(VARCHAR(10),FECHAANIVERSARIO,103),'')", "Fecha de Aniversario", "", "", "")
            If CDbl(Campo_clave_tablas) Then
                TextBox2.Tag = Campo_clave_tablas
                TextBox2.Text = Campo_numero_tablas
                Label3.Text = funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", Campo_clave_tablas, EmpCodigo)

            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Any character not found in StringCadena is swallowed. The currency lookup takes its
    ''' description from Campo_descripcion_tablas instead of making a second query.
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
                If CDbl(Campo_clave_tablas) Then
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

    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            ' Keys.Enter equals 13, so comparing it with the character code detects the Enter key.
            If KeyAscii = Keys.Enter Then
                cmdMostrar.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' '*' shows the date control's own message. The key is not marked handled here, so it still
    ''' reaches the control.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = Keys.Enter Then
            Fecha2.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(Fecha1.Mensaje, Nothing)
        End If
    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = Keys.Enter Then
            TextBox3.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(Fecha2.Mensaje, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' The arrow keys move through one cycle, TextBox1, TextBox2, Fecha1, Fecha2, TextBox3,
    ''' TxtMoneda1, and wrap around; each KeyDown handler below is one link of that ring.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up 'funcionamiento FlECHA ARRIBA
                TxtMoneda1.Focus() : e.Handled = True
            Case Keys.Down 'funcionamiento FlECHA ABAJO
                TextBox2.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up 'funcionamiento FlECHA ARRIBA
                TextBox1.Focus() : e.Handled = True
            Case Keys.Down 'funcionamiento FlECHA ABAJO
                Fecha1.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up 'funcionamiento FlECHA ARRIBA
                Fecha2.Focus() : e.Handled = True
            Case Keys.Down 'funcionamiento FlECHA ABAJO
                TxtMoneda1.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up 'funcionamiento FlECHA ARRIBA
                TextBox3.Focus() : e.Handled = True
            Case Keys.Down 'funcionamiento FlECHA ABAJO
                TextBox1.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up 'funcionamiento FlECHA ARRIBA
                TextBox2.Focus() : e.Handled = True
            Case Keys.Down 'funcionamiento FlECHA ABAJO
                Fecha2.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up 'funcionamiento FlECHA ARRIBA
                Fecha1.Focus() : e.Handled = True
            Case Keys.Down 'funcionamiento FlECHA ABAJO
                TextBox3.Focus() : e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Checks the typed number against non-deleted associations of the current company and shows
    ''' any message returned. The description label is passed in together with the box.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Mensaje(funcion.descripcion_rango(TextBox1, Label6, "ELIMINADO = 0 AND NUMASOCIACION", "ASOCIACION", "DESCRIPCION", EmpCodigo))
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(funcion.descripcion_rango(TextBox2, Label3, "ELIMINADO = 0 AND NUMASOCIACION", "ASOCIACION", "DESCRIPCION", EmpCodigo))
    End Sub

    ''' <summary>
    ''' An emptied currency box falls back to the default currency. Otherwise the decimals and the
    ''' exchange rate are refreshed for the chosen currency.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated

        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdMostrar, TextBox3, Label8, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", EmpCodigo))

        If TextBox3.Text.Trim = "" Then
            MonedaPredeterminada()
        Else
            DecimalMoneda()
            MonedaCotizacion()
        End If

    End Sub

    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje, Nothing)
    End Sub

    ''' <summary>
    ''' An empty end date is replaced by today's date, which is also the date used to look up the
    ''' exchange rate.
    ''' </summary>
    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje, Nothing)
        If Fecha2.FechaCadena = "" Then Fecha2.Text = Now.ToShortDateString
    End Sub

    ''' <summary>
    ''' Range checks apply only when both bounds are filled. Numeric bounds are compared as Long:
    ''' from "9" to "10" passes, whereas a text comparison would say "10" &lt; "9" and reject it.
    ''' Non-numeric bounds fall back to text comparison.
    ''' </summary>
    Public Function Validaciones() As Boolean
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            If IsNumeric(TextBox1.Text.Trim) And IsNumeric(TextBox2.Text.Trim) Then
                If CLng(TextBox2.Text.Trim) < CLng(TextBox1.Text.Trim) Then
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

        ' Dates are compared only when both are present; an end date earlier than the start date
        ' is rejected.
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
    ''' Quotes are doubled so typed text cannot break the SQL literal. The bounds come from Text,
    ''' not Tag, so a typed number works without using the lookup.
    ''' </summary>
    Private Sub ArmarCondicion()
        condicion = ""
        Dim desde As String = TextBox1.Text.Replace("'", "''")
        Dim hasta As String = TextBox2.Text.Replace("'", "''")

        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            ' Both the column and the bound are left-padded with zeros to 10 characters so that
            ' string comparison follows numeric order: "9" becomes "0000000009" and "10" becomes
            ' "0000000010", and 9 <= 10 holds.
            condicion = condicion & " AND REPLICATE('0',10-LEN(RTRIM(A.NUMASOCIACION)))+LTRIM(RTRIM(A.NUMASOCIACION)) >= REPLICATE('0',10-LEN(RTRIM('" & desde & "')))+LTRIM(RTRIM('" & desde & "')) "
            condicion = condicion & " AND REPLICATE('0',10-LEN(RTRIM(A.NUMASOCIACION)))+LTRIM(RTRIM(A.NUMASOCIACION)) <= REPLICATE('0',10-LEN(RTRIM('" & hasta & "')))+LTRIM(RTRIM('" & hasta & "')) "
        End If
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length = 0 Then
            condicion = condicion & " AND REPLICATE('0',10-LEN(RTRIM(A.NUMASOCIACION)))+LTRIM(RTRIM(A.NUMASOCIACION)) >= REPLICATE('0',10-LEN(RTRIM('" & desde & "')))+LTRIM(RTRIM('" & desde & "')) "
        End If
        If TextBox1.Text.Length = 0 And TextBox2.Text.Length <> 0 Then
            condicion = condicion & " AND REPLICATE('0',10-LEN(RTRIM(A.NUMASOCIACION)))+LTRIM(RTRIM(A.NUMASOCIACION)) <= REPLICATE('0',10-LEN(RTRIM('" & hasta & "')))+LTRIM(RTRIM('" & hasta & "')) "
        End If

        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            ' The range runs from 00:00:00 of the start day to 23:59:59 of the end day, so equal
            ' dates select that whole single day.
            condicion = condicion & "AND C.FECGRA >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) AND C.FECGRA <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            condicion = condicion & "AND C.FECGRA >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion & "AND C.FECGRA <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If
    End Sub
    Private Sub ArmarOrden()
        orden = ""
        If RadioButton1.Checked Then
            tipo = 0
        Else
            tipo = 1
        End If

    End Sub
    Private Sub infResumen()
        Dim todo As Byte
        If FlatCheckBox1.Checked Then
            todo = 1
        Else
            todo = 0
        End If
        ver = New VerInformes
        reporte = New Reportes.infResumenCancelacionAnticipadaAso
        reporte.SetDataSource(informe.infResumenCancelacionAnticipadaAso(Label6.Text, Label3.Text, Fecha1.FechaCadena, Fecha2.FechaCadena, CLng(Val(TextBox3.Tag)), Label8.Text, CDec(TxtMoneda1.Text), CInt(canDecimales), todo, condicion, CByte(tipo)))
        ver.MyCrystalReportViewer1.DisplayGroupTree = False
        ver.MyCrystalReportViewer1.ReportSource = reporte
        ver.WindowState = FormWindowState.Maximized
        ver.Show()

    End Sub

    ''' <summary>
    ''' Binding with "Table.column" shows the first row of the returned DataSet. Existing bindings
    ''' are cleared first because adding a second binding to the same property throws. Errors are
    ''' swallowed, so the Finally warning covers both a failed query and a missing default.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Dim ds As DataSet
        Try
            ds = New DataSet
            ds = funcion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")
            TextBox3.DataBindings.Clear()
            Label8.DataBindings.Clear()
            Label8.DataBindings.Add(New Binding("Text", ds, "Table.DESMONEDA"))
            TextBox3.DataBindings.Add(New Binding("Text", ds, "Table.NUMMONEDA"))
            TextBox3.DataBindings.Add(New Binding("Tag", ds, "Table.CODMONEDA"))
            MonedaCotizacion()
        Catch
        Finally
            If TextBox3.Text = "" Then
                Mensaje("No existe una moneda predeterminada, por favor ingrese una", Nothing)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Decimals are refreshed before the rate is fetched for the currency in Tag at the end date.
    ''' Binding and then immediately clearing copies the rate into Text once and leaves the box free
    ''' to edit.
    ''' </summary>
    Private Sub MonedaCotizacion()
        Dim ds As DataSet
        Try
            DecimalMoneda()
            ds = New DataSet
            ds = funcion.Moneda_Cotizacion(EmpCodigo, TextBox3.Tag, Fecha2.FechaCadena)
            TxtMoneda1.DataBindings.Clear()
            TxtMoneda1.DataBindings.Add(New Binding("Text", ds, "Table.Cotizacion1Venta"))
            TxtMoneda1.DataBindings.Clear()
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        Catch ex As Exception
            MsgBox("Error" & vbNewLine & ex.Message)
        Finally
            ' A zero rate means none is loaded for that date, so the user is asked to enter one.
            If TxtMoneda1.Text = 0 Then
                Mensaje("No existe una cotización cargada para la fecha " & Fecha2.FechaCadena & " , por favor ingrese una", Nothing)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Two independent settings: the rate box shows decimals only when the company-wide
    ''' DecimalPrincipal is set. canDecimales is 0 only when the currency's DECIMALES column reads
    ''' "0"; for example, a currency stored with "2" gets CANDECIMALESIMPORTE.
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
End Class
End Namespace
