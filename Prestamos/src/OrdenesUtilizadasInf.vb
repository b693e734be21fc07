' Collects the filters for a report on orders by their use date, then shows the report. The
' filters are a date range on OE.FECHAUTILIZAR, a member-number range on CL.NUMCLIENTE, and the
' Activo/Inactivo state. cmdMostrar_Click runs them in a fixed order: Validaciones checks the
' dates, ArmarCondicion writes SQL fragments into the fields condicion and condicionCliente, and
' infExtractoCuenta passes those fields to informe.infOrdenUtilizada and shows the result in a
' maximised viewer. The form paints a diagonal gradient from two colour pickers. Its window state
' and colour names are read from ElriVo.xml on load and written back on closing.
Imports System.Xml
Imports System.IO
Namespace Prestamos
Public Class OrdenesUtilizadasInf

    Dim i As Integer
    Dim tipo As Integer
    Dim condicion As String
    Dim orden As String
    Dim condicionCliente As String
    Dim canDecimales As Long

    ''' <summary>
    ''' Set only by ColorChanged and read only by _Closing, which writes them into the Name+"Color1"
    ''' and Name+"Color2" entries.
    ''' </summary>
    Dim Color1, Color2 As String
    ''' <summary>
    ''' Refresh forces OnPaintBackground to run again, so the gradient shows the newly picked colour
    ''' at once.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        ' Color.Name is stored so Configuraciones can rebuild the colour from the name or hex value.
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub
    ''' <summary>
    ''' Replaces the default background with a ForwardDiagonal gradient from TopLeftColor to
    ''' BottomRightColor across the client area. A failure, such as an empty client rectangle when
    ''' the form is minimised, is swallowed by the empty Catch. The Finally block still disposes the
    ''' brush.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim g As Drawing.Drawing2D.LinearGradientBrush
        Try
            g = New Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(g, Me.ClientRectangle)
        Catch
        Finally
            If Not g Is Nothing Then g.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' The gradient is sized to ClientRectangle, so a resize needs a full repaint or old bands
    ''' would stay.
    ''' </summary>
    Private Sub _Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Reads ElriVo.xml from the folder of the executing assembly. Under configuration/Usuario,
    ''' the "add" entry keyed by the form Name holds "1" for maximised. Name+"Color1" and
    ''' Name+"Color2" hold the colour names. If the file or either element is missing, this throws.
    ''' Keys that are not found leave the designer defaults.
    ''' </summary>
    Private Sub Configuraciones()
        Dim doc As XmlDocument
        Dim Miasm As Reflection.Assembly
        Dim appInfo As FileInfo
        Dim NodeMain As Xml.XmlNode
        Dim ruta_aplicacion As String
        Miasm = Reflection.Assembly.GetExecutingAssembly
        ruta_aplicacion = Miasm.Location
        Dim fInfo As String = ruta_aplicacion
        fInfo = System.IO.Path.GetDirectoryName(ruta_aplicacion)
        appInfo = New FileInfo(fInfo & "\ElriVo.xml")
        doc = New XmlDocument
        doc.Load(appInfo.FullName)
        ' Only direct children of Usuario are visited. The three key tests are independent, so
        ' with duplicate keys the last matching entry wins.
        For Each NodeMain In doc("configuration")("Usuario")
            If NodeMain.Name = "add" Then
                ' GetNamedItem returns Nothing when an "add" element lacks the attribute, so its
                ' .Value call then throws.
                If NodeMain.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Any value other than "1", including "0" or an empty string, gives Normal.
                    If NodeMain.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If NodeMain.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    TopLeftColor.Color = ColorDesdeNombre(NodeMain.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If NodeMain.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(NodeMain.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirrors Configuraciones on the same file. It only overwrites values of entries that already
    ''' exist and never creates missing keys, so a form with no entries persists nothing. Minimised
    ''' counts as not maximised and is stored as "0".
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim doc As XmlDocument
        Dim Miasm As Reflection.Assembly
        Dim appInfo As FileInfo
        Dim NodeMain As Xml.XmlNode
        Dim ruta_aplicacion As String
        Miasm = Reflection.Assembly.GetExecutingAssembly
        ruta_aplicacion = Miasm.Location
        Dim fInfo As String = ruta_aplicacion
        fInfo = System.IO.Path.GetDirectoryName(ruta_aplicacion)
        appInfo = New FileInfo(fInfo & "\ElriVo.xml")
        doc = New XmlDocument
        doc.Load(appInfo.FullName)
        For Each NodeMain In doc("configuration")("Usuario")
            If NodeMain.Name = "add" Then
                If NodeMain.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        NodeMain.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        NodeMain.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If NodeMain.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    NodeMain.Attributes.GetNamedItem("value").Value = Color1
                End If
                If NodeMain.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    NodeMain.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' The whole loaded document is written back, so entries belonging to other forms keep the
        ' values just read.
        doc.Save(appInfo.FullName)
    End Sub

    ''' <summary>
    ''' Attached in Texto. It closes the form when the typed character is Esc (code 27).
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim ch As Short = Asc(e.KeyChar)
        If ch = 27 Then Me.Close()
    End Sub

    ''' <summary>
    ''' With both CheckBox2 and CheckBox3 checked, ArmarCondicion adds no ACTIVO filter, so the
    ''' default shows members in both states.
    ''' </summary>
    Private Sub Limpiar()

        TextBox1.Text = ""
        TextBox2.Text = ""
        Fecha1.ResetText()
        Fecha2.ResetText()
        Label6.Text = ""
        Label7.Text = ""
        FlatCheckBox1.Checked = True
        FlatCheckBox1.Checked = True
        CheckBox1.Checked = True
        CheckBox2.Checked = True
        CheckBox3.Checked = True

        Fecha1.Focus()

    End Sub

    Private Sub Texto()

        Label4.Text = "Desde Fecha"
        Label5.Text = "Hasta Fecha"
        Label2.Text = "Desde Socio*"
        Label3.Text = "Hasta Socio*"


        FlatCheckBox1.Text = "Título en Todas las Páginas"

        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "&Limpiar"

        CheckBox1.Text = "Todos los datos"
        CheckBox2.Text = "Activo"
        CheckBox3.Text = "Inactivo"
        GroupBox1.Text = "Estado"

        Tool1.SetToolTip(cmdMostrar, "Muestra el Informe en Formato de Impresion")
        Tool1.SetToolTip(cmdLimpiar, "Limpia la pantalla")

        ' Texto runs once from _Load. Calling it again would attach Salir a second time.
        AddHandler Me.KeyPress, AddressOf Salir
    End Sub

    ''' <summary>
    ''' Texto and Limpiar set the defaults first. Configuraciones runs after them so the saved
    ''' window state and colours override those defaults.
    ''' </summary>
    Private Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Texto()
        Limpiar()

        Principal.AsignarEventos(Me)
        Configuraciones()
        Label1.Font = New Font("Algerian", 27, FontStyle.Bold)
    End Sub


    ''' <summary>
    ''' ArmarCondicion must run before infExtractoCuenta, because the report call reads the
    ''' condicion and condicionCliente fields it fills.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        If Validaciones() Then
            ArmarCondicion()
            infExtractoCuenta()

        End If
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub


    ''' <summary>
    ''' Enter (13) moves to Fecha2. '*' (42) passes the control's Mensaje to Principal.Mensaje.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim ch As Short = Asc(e.KeyChar)
        If ch = 13 Then

            Fecha2.Focus()
        End If
        If ch = 42 Then Principal.Mensaje(Me.Fecha1.Mensaje, Nothing)

    End Sub
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim ch As Short = Asc(e.KeyChar)
        If ch = 13 Then

            TextBox1.Focus()
        End If

        If ch = 42 Then Principal.Mensaje(Me.Fecha2.Mensaje, Nothing)

    End Sub
    ''' <summary>
    ''' Up jumps back to cmdMostrar. With the other KeyDown handlers, Down cycles Fecha1, Fecha2,
    ''' TextBox1, TextBox2 and back to Fecha1.
    ''' </summary>
    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown

        Select Case e.KeyCode
            Case Keys.Up
                cmdMostrar.Focus()
                e.Handled = True
                Exit Select
            Case Keys.Down
                Fecha2.Focus()
                e.Handled = True
                Exit Select
        End Select

    End Sub


    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown

        Select Case e.KeyCode
            Case Keys.Up
                Fecha1.Focus()
                e.Handled = True
                Exit Select
            Case Keys.Down
                TextBox1.Focus()
                e.Handled = True
                Exit Select
        End Select

    End Sub


    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated

        Principal.Mensaje(Me.Fecha1.Mensaje, Nothing)
    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated

        Principal.Mensaje(Me.Fecha2.Mensaje, Nothing)

        ' An empty end date is replaced by today's short date as soon as the user leaves the
        ' field.
        If Fecha2.FechaCadena = "" Then
            Fecha2.Text = Now.ToShortDateString
        End If

    End Sub

    ''' <summary>
    ''' Only a fully filled range is checked. Equal dates pass, and an end day before the start day
    ''' fails and returns focus to Fecha2. When either date is empty the range is accepted.
    ''' </summary>
    Function Validaciones() As Boolean

        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Principal.Mensaje("La fecha debe ser mayor", Nothing)

                Fecha2.Focus()
                Return False
            End If
        End If

        Return True
    End Function


    ''' <summary>
    ''' Every fragment begins with AND so it can follow an existing condition. For example, TextBox1
    ''' "10" with TextBox2 empty gives "AND CAST(CL.NUMCLIENTE AS NUMERIC) &gt;= '10' ". Single
    ''' quotes in the typed numbers are doubled.
    ''' </summary>
    Private Sub ArmarCondicion()
        condicion = ""
        condicionCliente = ""
        If (TextBox1.Text.Length <> 0) And (TextBox2.Text.Length <> 0) Then
            condicionCliente = condicionCliente + "AND CAST(CL.NUMCLIENTE AS NUMERIC) >= '" + TextBox1.Text.Replace("'", "''") + "' AND CAST(CL.NUMCLIENTE AS NUMERIC) <= '" + TextBox2.Text.Replace("'", "''") + "' "
        End If
        If (TextBox1.Text.Length <> 0) And (TextBox2.Text.Length = 0) Then
            condicionCliente = condicionCliente + "AND CAST(CL.NUMCLIENTE AS NUMERIC) >= '" + TextBox1.Text.Replace("'", "''") + "' "
        End If
        If (TextBox1.Text.Length = 0) And (TextBox2.Text.Length <> 0) Then
            condicionCliente = condicionCliente + "AND CAST(CL.NUMCLIENTE AS NUMERIC) <= '" + TextBox2.Text.Replace("'", "''") + "' "
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            ' The bounds run from 00:00:00 on the start day to 23:59:59 on the end day, so rows
            ' from the whole end day are included.
            condicion = condicion + " AND OE.FECHAUTILIZAR  >= CAST('" + Fecha1.FechaCadena + " 00:00:00 ' AS DATETIME) AND OE.FECHAUTILIZAR <= CAST('" + Fecha2.FechaCadena + " 23:59:59 ' AS DATETIME) "
        End If

        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            condicion = condicion + " AND OE.FECHAUTILIZAR >= CAST('" + Fecha1.FechaCadena + " 00:00:00 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then

            condicion = condicion + " AND OE.FECHAUTILIZAR <= CAST('" + Fecha2.FechaCadena + " 23:59:59 ' AS DATETIME) "
        End If

        ' If neither state is ticked, Activo is ticked on the form itself, so the report falls
        ' back to active members only.
        If CheckBox2.Checked = False And CheckBox3.Checked = False Then
            CheckBox2.Checked = True
        End If

        ' When both boxes are ticked, neither branch runs and no ACTIVO filter is added.
        If CheckBox2.Checked = True And CheckBox3.Checked = False Then
            condicion = condicion + "AND CL.ACTIVO = 1"

        End If
        If CheckBox2.Checked = False And CheckBox3.Checked = True Then
            ' The client screen saves an inactive member with ACTIVO = 0 (a BIT).
            condicion = condicion + "AND CL.ACTIVO = 0"

        End If

    End Sub

    Private Sub infExtractoCuenta()
        Dim todos As Byte
        Dim b As Byte
        If CheckBox1.Checked = True Then
            todos = 0
        Else
            todos = 1
        End If

        If FlatCheckBox1.Checked = True Then
            b = 1
        Else
            b = 0
        End If

        Ver = New VerInformes
        reporte = New Reportes.InfOrdenUtilizada

        ' The raw TextBox texts are passed alongside condicionCliente, and the dates are passed
        ' both raw and inside condicion.
        reporte.SetDataSource(informe.infOrdenUtilizada(Fecha1.FechaCadena, Fecha2.FechaCadena, b, condicion, tipo, TextBox1.Text, TextBox2.Text, condicionCliente, todos))

        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub


    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    ''' <summary>
    ''' Fills Label7 through funcion.descripcion_rango and passes the returned text to Mensaje. It
    ''' then stores the CODCLIENTE of the trimmed, quote-doubled number in Tag.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Dim M As String
        M = funcion.descripcion_rango(Me.TextBox1, Me.Label7, "NUMCLIENTE", "PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE))", EmpCodigo)
        Mensaje(M, Nothing)
        TextBox1.Tag = funcion.ExecuteScalar("SELECT ISNULL(CODCLIENTE, 0) AS CODCLIENTE FROM PRESTAMOCLIENTE WHERE NUMCLIENTE = '" + TextBox1.Text.Trim().Replace("'", "''") + "' ")
    End Sub


    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown

        Select Case e.KeyCode
            Case Keys.Up
                Fecha2.Focus()
                e.Handled = True
                Exit Select
            Case Keys.Down
                TextBox2.Focus()
                e.Handled = True
                Exit Select
        End Select
    End Sub
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim ch As Short = Asc(e.KeyChar)
        ' Any character absent from StringCadena becomes 0 and is swallowed. Enter and '*' only
        ' act if StringCadena contains them.
        If InStr(StringCadena, e.KeyChar) = 0 Then ch = 0
        If ch = 13 Then

            TextBox2.Focus()
        End If
        ' '*' opens the Buscar_Tabla search. A non-zero Campo_clave_tablas fills Tag, Text and
        ' Label7 from the pick. Setting ch to 0 stops the '*' itself from being typed.
        If ch = 42 Then


            Buscar_Tabla("PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "CODCLIENTE", "NUMCLIENTE", "Buscar Socio", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox1.Tag = Campo_clave_tablas
                TextBox1.Text = Campo_numero_tablas
                Label7.Text = Campo_descripcion_tablas
            End If
            ch = 0
        End If

        If ch = 0 Then e.Handled = True

    End Sub
    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub

    ''' <summary>
    ''' Same as TextBox1_Validated, but it pairs with Label6 and sets TextBox2.Tag.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Dim M As String
        M = funcion.descripcion_rango(Me.TextBox2, Me.Label6, "NUMCLIENTE", "PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE))", EmpCodigo)
        Mensaje(M, Nothing)
        TextBox2.Tag = funcion.ExecuteScalar("SELECT ISNULL(CODCLIENTE, 0) AS CODCLIENTE FROM PRESTAMOCLIENTE WHERE NUMCLIENTE = '" + TextBox2.Text.Trim().Replace("'", "''") + "' ")
    End Sub


    ''' <summary>
    ''' Same filter and '*' lookup as TextBox1_KeyPress, except that Enter moves to cmdMostrar.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim ch As Short = Asc(e.KeyChar)
        If InStr(StringCadena, e.KeyChar) = 0 Then ch = 0
        If ch = 13 Then
            cmdMostrar.Focus()
        End If
        If ch = 42 Then


            Buscar_Tabla("PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "CODCLIENTE", "NUMCLIENTE", "Buscar Socio", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox2.Tag = Campo_clave_tablas
                TextBox2.Text = Campo_numero_tablas
                Label6.Text = Campo_descripcion_tablas
            End If
            ch = 0
        End If

        If ch = 0 Then e.Handled = True
    End Sub



    ''' <summary>
    ''' Down wraps round to Fecha1, closing the navigation cycle.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown

        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
                e.Handled = True
                Exit Select
            Case Keys.Down
                Fecha1.Focus()
                e.Handled = True
                Exit Select
        End Select

    End Sub

End Class
End Namespace
