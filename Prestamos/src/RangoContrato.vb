' Windows form that gathers an association-number range plus optional contract-date and due-date
' ranges, then shows a Crystal Reports report built from them. On load it sets captions, clears
' the inputs, wires shared events and restores window state and gradient colors from ElriVo.xml
' beside the assembly. On closing it writes those values back to the same file. Key handlers move
' focus through a fixed cycle of two number boxes and four date fields, and '*' opens lookups or
' date messages. The Mostrar button validates, builds the SQL filter into condicion and the sort
' flag into tipo, and only then passes both to the report.
Option Explicit On 

Imports System.Xml
Imports System.IO
Imports System.Reflection

Imports Fecha.Fecha
Imports VB = Microsoft.VisualBasic


Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared

Namespace Prestamos
Public Class RangoContrato

    ''' <summary>
    ''' Sort flag for the report: 0 when RadioButton1 (alphabetical) is checked, otherwise 1;
    ''' ArmarOrden sets it and infRangoContrato passes it to the report data source as a Byte.
    ''' </summary>
    Dim tipo As Integer 'Tipo de Orden
    ''' <summary>
    ''' SQL filter text built by ArmarCondicion; each clause starts with "AND ", so it is meant to
    ''' be appended after an existing condition rather than used as a whole WHERE.
    ''' </summary>
    Dim condicion As String
    Dim orden As String

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Shared handler for both color pickers: repaints the gradient at once and keeps each color's
    ''' name so _Closing can save it under the form's Color1/Color2 keys.
    ''' </summary>
    Private Sub ColorChanged( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs _
    ) Handles _
    TopLeftColor.ColorChanged, _
    BottomRightColor.ColorChanged

        'Redibujar el fondo
        Refresh()

        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Paints the whole client area with a diagonal gradient instead of calling the base background
    ''' paint, so the two pickers fully define the form's background.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground( _
            ByVal e As System.Windows.Forms.PaintEventArgs _
        )

        Dim gbr As Drawing.Brush
        Try
            ' An empty ClientRectangle, such as a minimized form, also makes this constructor
            ' throw; the Catch then leaves that paint pass blank instead of raising.
            gbr = New Drawing2D.LinearGradientBrush( _
             ClientRectangle, _
                TopLeftColor.Color, _
                BottomRightColor.Color, _
                Drawing2D.LinearGradientMode.ForwardDiagonal _
            )

            e.Graphics.FillRectangle(gbr, ClientRectangle)
        Catch
            ' Sometimes, when changing colors,
            ' the brush will throw an Exception.
        Finally
            ' gbr stays Nothing when the constructor throws, so this check keeps Finally from
            ' failing while still releasing the brush on every successful paint.
            If gbr Is Nothing = False Then gbr.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Color names captured by ColorChanged; _Closing writes them back to the configuration file.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String

    ''' <summary>
    ''' The gradient is sized to ClientRectangle, so every resize must repaint it fully or stretched
    ''' and stale bands would remain.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Refresh()
    End Sub

    ''' <summary>
    ''' This reads ElriVo.xml from the assembly's folder. It matches "add" nodes under
    ''' configuration/Usuario by key: the form name for window state ("1" means maximized), and the
    ''' form name plus "Color1"/"Color2" for the gradient. Nothing here catches errors, so a missing
    ''' or malformed file raises out of Load.
    ''' </summary>
    Private Sub Configuraciones()
        ' The file is looked up in the folder of the running assembly, not the working directory,
        ' so it must sit next to the executable.
        Dim Asm As Assembly = [Assembly].GetExecutingAssembly()
        Dim Ruta As String
        Dim conf As FileInfo
        Ruta = Asm.Location
        Ruta = Path.GetDirectoryName(Ruta)
        conf = New FileInfo(Ruta & "\ElriVo.xml")
        Dim doc As New XmlDocument
        Dim Node As XmlNode

        doc.Load(conf.FullName)

        ' Each "add" node is tested against all three keys and must carry both key and value
        ' attributes; if a key appears twice, the later node wins.
        For Each Node In doc("configuration")("Usuario")
            If Node.Name = "add" Then

                'Tamaño del Formulario Maximizado y Normal
                If (Node.Attributes.GetNamedItem("key").Value = Me.Name.ToString) Then
                    If (Node.Attributes.GetNamedItem("value").Value = "1") Then
                        WindowState = System.Windows.Forms.FormWindowState.Maximized
                    Else
                        WindowState = System.Windows.Forms.FormWindowState.Normal
                    End If
                End If

                'Recuperamos los Colores
                If (Node.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1") Then
                    TopLeftColor.Color = Color.FromName(Node.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If (Node.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2") Then
                    BottomRightColor.Color = Color.FromName(Node.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirror of Configuraciones: it reloads the same file, overwrites the value of matching add
    ''' nodes and saves. Keys missing from the file are never created, so a form not already listed
    ''' keeps no state.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim Asm As Assembly = [Assembly].GetExecutingAssembly()
        Dim Ruta As String
        Dim conf As FileInfo
        Ruta = Asm.Location
        Ruta = Path.GetDirectoryName(Ruta)
        conf = New FileInfo(Ruta & "\ElriVo.xml")
        Dim doc As New XmlDocument
        Dim Node As XmlNode

        doc.Load(conf.FullName)

        For Each Node In doc("configuration")("Usuario")
            If Node.Name = "add" Then
                If (Node.Attributes.GetNamedItem("key").Value = Me.Name.ToString) Then
                    If Me.WindowState = System.Windows.Forms.FormWindowState.Maximized Then
                        ' Stored as "1" for maximized and "0" for anything else, which is exactly
                        ' what Configuraciones tests on the next load.
                        Node.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        Node.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If (Node.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1") Then
                    Node.Attributes.GetNamedItem("value").Value = Color1
                End If
                If (Node.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2") Then
                    Node.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        doc.Save(conf.FullName)
    End Sub

    ''' <summary>
    ''' Closes the form on Esc (ASCII 27); Texto attaches it to the form's own KeyPress.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then Me.Close()
    End Sub

    ''' <summary>
    ''' Returns the form to its starting state: empty number boxes and description labels,
    ''' alphabetical order selected, the four dates reset and the cursor on the first box.
    ''' </summary>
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
    ''' Assigns the visible captions and tooltips, and attaches the Esc handler.
    ''' </summary>
    Private Sub Texto()
        Label1.Text = "Desde Asociación"
        Label14.Text = "Hasta Asociación"
        Label5.Text = "Desde Fecha Contrato"
        Label23.Text = "Hasta Fecha Contrato"
        Label3.Text = "Hasta Fecha Vencimiento"
        Label2.Text = "Desde Fecha Vencimiento"
        FlatCheckBox1.Text = "Título en Todas las Páginas"
        RadioButton1.Text = "Orden Alfabético"
        RadioButton2.Text = "Orden Numerico"
        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "Li&mpiar"
        Me.Tool1.SetToolTip(Me.cmdMostrar, "Muestra el Informe en Formato de Impresion")
        Me.Tool1.SetToolTip(Me.cmdLimpiar, "Limpia la pantalla")
        ' Attached here instead of with Handles, so calling Texto more than once would make Salir
        ' run more than once per key.
        AddHandler Me.KeyPress, AddressOf Salir
    End Sub

    ''' <summary>
    ''' Order matters: captions and clearing come first, and Configuraciones runs last so saved
    ''' window state and colors override the defaults.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Texto()
        Limpiar()
        AsignarEventos(Me)
        Configuraciones()
    End Sub

    ''' <summary>
    ''' ArmarCondicion and ArmarOrden fill the fields that infRangoContrato reads, so they must run
    ''' first; a failed validation skips the report entirely.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        If Validaciones() = True Then
            Call ArmarCondicion()
            Call ArmarOrden()
            Call infRangoContrato()
        End If
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Call Limpiar()
    End Sub

    ''' <summary>
    ''' Keys not found in StringCadena are zeroed and swallowed. Because that check runs first, the
    ''' '*' lookup only fires when '*' is itself in StringCadena.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, (Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            ' Enter (13) moves on to the upper-bound box.
            If KeyAscii = 13 Then
                TextBox2.Focus()
            End If
        End If
        ' '*' (42) opens the association search. A nonzero Campo_clave_tablas means a row was
        ' chosen: its key goes to Tag, its number to Text and its description to Label6. The '*'
        ' itself is never typed.
        If KeyAscii = 42 Then
            Call Buscar_Tabla("ASOCIACION", "DESCRIPCION", "CODASOCIACION", "NUMASOCIACION", "Buscar Asociaciones", "ELIMINADO = 0 AND CODEMPRESA = ", "", "", "RUC", "RUC", "ISNULL(CONVERT(VARCHAR(10),FECHAINGRESO,103),'')", "Fecha de Ingreso", "ISNULL(CONVERT(VARCHAR(10),FECHAANIVERSARIO,103),'')", "Fecha de Aniversario", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox1.Tag = Campo_clave_tablas
                TextBox1.Text = Campo_numero_tablas
                Label6.Text = funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", Campo_clave_tablas, EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Same filtering and lookup as TextBox1_KeyPress, but for the upper bound: Enter moves to
    ''' Fecha1 and the description goes to Label10.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, (Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha1.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            Call Buscar_Tabla("ASOCIACION", "DESCRIPCION", "CODASOCIACION", "NUMASOCIACION", "Buscar Asociaciones", "ELIMINADO = 0 AND CODEMPRESA = ", "", "", "RUC", "RUC", "ISNULL(CONVERT(VARCHAR(10),FECHAINGRESO,103),'')", "Fecha de Ingreso", "ISNULL(CONVERT(VARCHAR(10),FECHAANIVERSARIO,103),'')", "Fecha de Aniversario", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox2.Tag = Campo_clave_tablas
                TextBox2.Text = Campo_numero_tablas
                Label10.Text = funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", Campo_clave_tablas, EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Enter moves to the next date, and '*' shows the control's own Mensaje text. The key is not
    ''' marked handled, so the date control still receives it.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Fecha2.Focus()
        End If
        If KeyAscii = 42 Then
            Call Mensaje(Fecha1.Mensaje, Nothing)
        End If
    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Fecha3.Focus()
        End If
        If KeyAscii = 42 Then
            Call Mensaje(Fecha2.Mensaje, Nothing)
        End If
    End Sub
    Private Sub Fecha3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Fecha4.Focus()
        End If
        If KeyAscii = 42 Then
            Call Mensaje(Fecha3.Mensaje, Nothing)
        End If
    End Sub
    Private Sub Fecha4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha4.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            cmdMostrar.Focus()
        End If
        If KeyAscii = 42 Then
            Call Mensaje(Fecha4.Mensaje, Nothing)
        End If
    End Sub


    ''' <summary>
    ''' Arrow keys walk the cycle TextBox1, TextBox2, Fecha1 to Fecha4 and back. Setting Handled
    ''' stops the control from using the arrow itself.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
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
                ' Down on the last field wraps around to the first box.
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub


    ''' <summary>
    ''' Runs after focus leaves the box and shows whatever message descripcion_rango returns for the
    ''' typed number, using Label6 for the description.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Call Mensaje(funcion.descripcion_rango(TextBox1, Label6, "ELIMINADO = 0 AND NUMASOCIACION", "ASOCIACION", "DESCRIPCION", EmpCodigo), Nothing)
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Call Mensaje(funcion.descripcion_rango(TextBox2, Label10, "ELIMINADO = 0 AND NUMASOCIACION", "ASOCIACION", "DESCRIPCION", EmpCodigo), Nothing)
    End Sub

    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Call Mensaje(Fecha1.Mensaje, Nothing)
    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Call Mensaje(Fecha2.Mensaje, Nothing)
    End Sub
    Private Sub Fecha3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha3.Validated
        Call Mensaje(Fecha3.Mensaje, Nothing)
    End Sub
    Private Sub Fecha4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha4.Validated
        Call Mensaje(Fecha4.Mensaje, Nothing)
    End Sub

    ''' <summary>
    ''' Checks only ranges where both ends are filled; a single bound, or none, always passes. On
    ''' failure it focuses the upper-bound control.
    ''' </summary>
    Public Function Validaciones() As Boolean
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            ' This compares text, not numbers, so "10" sorts before "9"; that matches the quoted
            ' string comparison ArmarCondicion sends for NUMASOCIACION.
            If TextBox2.Text < TextBox1.Text Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....", Nothing)
                TextBox2.Focus()
                Return False
            End If
        End If

        ' Dates are compared through FechaDate, but only after FechaCadena shows both are filled.
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Mensaje("La fecha debe ser mayor", Nothing)
                Fecha2.Focus()
                Return False
            End If
        End If
        If Fecha3.FechaCadena <> "" And Fecha4.FechaCadena <> "" Then
            If Fecha4.FechaDate < Fecha3.FechaDate Then
                Mensaje("La fecha debe ser mayor", Nothing)
                Fecha4.Focus()
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Builds one clause group per range, each with both bounds, one or neither. For example, "05"
    ''' and "12" give "AND A.NUMASOCIACION &gt;= '05' AND A.NUMASOCIACION &lt;= '12' ". All empty
    ''' inputs leave condicion as "".
    ''' </summary>
    Private Sub ArmarCondicion()
        condicion = ""

        ' Single quotes in the typed numbers are doubled, so O'1 becomes 'O''1' inside the SQL
        ' literal.
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then condicion = condicion + "AND A.NUMASOCIACION >= '" + Replace(TextBox1.Text, "'", "''") + "' AND A.NUMASOCIACION <= '" + Replace(TextBox2.Text, "'", "''") + "' "
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length = 0 Then condicion = condicion + "AND A.NUMASOCIACION >= '" + Replace(TextBox1.Text, "'", "''") + "'"
        If TextBox1.Text.Length = 0 And TextBox2.Text.Length <> 0 Then condicion = condicion + "AND A.NUMASOCIACION <= '" + Replace(TextBox2.Text, "'", "''") + "' "

        ' The lower date gets 00:00:00 and the upper gets 23:59:59, so records on the last day are
        ' included. The date strings are inserted exactly as FechaCadena returns them.
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then condicion = condicion + "AND CAST(C.FECHACONTRATO AS DATETIME)  >= CAST('" + Fecha1.FechaCadena + " 00:00:00 ' AS DATETIME) AND CAST(C.FECHACONTRATO AS DATETIME) <= CAST('" + Fecha2.FechaCadena + " 23:59:59 ' AS DATETIME) "
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then condicion = condicion + "AND CAST(C.FECHACONTRATO AS DATETIME) >= CAST('" + Fecha1.FechaCadena + " 00:00:00 ' AS DATETIME) "
        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then condicion = condicion + "AND CAST(C.FECHACONTRATO AS DATETIME) <= CAST('" + Fecha2.FechaCadena + " 23:59:59 ' AS DATETIME) "

        If Fecha3.FechaCadena <> "" And Fecha4.FechaCadena <> "" Then condicion = condicion + "AND CAST(C.FECHAVENCIMIENTO AS DATETIME)  >= CAST('" + Fecha3.FechaCadena + " 00:00:00 ' AS DATETIME) AND CAST(C.FECHAVENCIMIENTO AS DATETIME) <= CAST('" + Fecha4.FechaCadena + " 23:59:59 ' AS DATETIME) "
        If Fecha3.FechaCadena <> "" And Fecha4.FechaCadena = "" Then condicion = condicion + "AND CAST(C.FECHAVENCIMIENTO AS DATETIME) >= CAST('" + Fecha3.FechaCadena + " 00:00:00 ' AS DATETIME) "
        If Fecha3.FechaCadena = "" And Fecha4.FechaCadena <> "" Then condicion = condicion + "AND CAST(C.FECHAVENCIMIENTO AS DATETIME) <= CAST('" + Fecha4.FechaCadena + " 23:59:59 ' AS DATETIME) "


    End Sub

    ''' <summary>
    ''' orden is cleared but not otherwise set; only tipo reaches the report.
    ''' </summary>
    Private Sub ArmarOrden()
        orden = ""
        If RadioButton1.Checked Then
            tipo = 0
        Else
            tipo = 1
        End If
    End Sub

    ''' <summary>
    ''' Opens a new maximized viewer each time, so repeated clicks stack separate report windows.
    ''' </summary>
    Private Sub infRangoContrato()
        Dim estado As Byte
        ' The title-on-every-page checkbox becomes the byte 1 or 0 expected by the data source.
        If FlatCheckBox1.Checked = True Then
            estado = 1
        Else
            estado = 0
        End If
        Ver = New VerInformes
        reporte = New Reportes.infRangoContrato
        ' Passes the trimmed association descriptions (not the numbers) as labels, the raw date
        ' strings, the title flag, the SQL filter and the sort flag. The numeric range itself
        ' reaches the query only through condicion.
        reporte.SetDataSource(informe.infRangoContrato(RTrim(Label6.Text), RTrim(Label10.Text), Fecha1.FechaCadena, Fecha2.FechaCadena, Fecha3.FechaCadena, Fecha4.FechaCadena, estado, condicion, CByte(tipo)))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

End Class
End Namespace
