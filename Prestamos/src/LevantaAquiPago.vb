' Exports the clients of a branch range and an entry-date range to a semicolon-separated text
' file. Button1 checks the inputs with Validaciones, builds a WHERE clause with ArmarCondicion and
' fills the shared table dt through CargarClientes. cmdMostrar then requires a folder in TextBox3
' and runs Exportar, which writes dt and passes it to funcion.UpdateAquiPagoCliente when every row
' was written. Keyboard handlers filter input, open lookups on '*' and move focus between the four
' filter fields with Enter and the arrow keys.
Imports Funcion

Namespace Prestamos
''' <summary>
''' Loads the clients of a branch and entry-date range into dt and writes them to a dated text file
''' in the folder given in TextBox3. Window state and gradient colours are kept in ElriVo.xml.
''' </summary>
Public Class LevantaAquiPago
    Inherits System.Windows.Forms.Form

    Dim i As Integer
    Dim tipo As Integer
    Dim condicion As String
    Dim orden As String
    Dim canDecimales As Long
    Dim Color1 As String
    Dim Color2 As String
    Friend WithEvents dlExportar As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid

    ''' <summary>
    ''' Full path of the output file, rebuilt by Exportar on each export from TextBox3 and the
    ''' packed current date.
    ''' </summary>
    Dim Direccion As String
    Dim sentFuncion As New Funcion.Funcion()
    ''' <summary>
    ''' CargarClientes replaces this table, and Button1_Click and Exportar read it. An export writes
    ''' whatever it last held, so a fresh form has nothing to export until Button1 loads rows.
    ''' </summary>
    Dim dt As New DataTable
    Private ser As New BD.ABD
    Dim sql As String
    Dim cmd As SqlClient.SqlCommand
    Dim dr As SqlClient.SqlDataReader
    Dim da As SqlClient.SqlDataAdapter
    Dim cnn As SqlClient.SqlConnection
    ''' <summary>
    ''' Rows written by the current Exportar run; it is compared with dt.Rows.Count to choose
    ''' between the full and partial export messages.
    ''' </summary>
    Dim Cont As Long

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The colours are kept as names because _Closing writes them to the config file and
    ''' Configuraciones reads them back with ColorDesdeNombre.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
 Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged

        ' The gradient is drawn from these two colours, so the form is repainted as soon as either
        ' one changes.
        Me.Refresh()

        ' Color.Name gives a known colour's name, or an eight-digit hex ARGB value for any other
        ' colour; either form is what _Closing stores.
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        ' Starts as Nothing so Finally can tell whether the brush was created before it disposes
        ' it.
        Dim bBrush As System.Drawing.Drawing2D.LinearGradientBrush = Nothing
        Try
            ' LinearGradientBrush throws when the client area has zero width or height, as when
            ' the window is minimized; the empty Catch then skips painting instead of failing the
            ' paint.
            bBrush = New System.Drawing.Drawing2D.LinearGradientBrush(ClientRectangle, _
            TopLeftColor.Color, BottomRightColor.Color, _
            System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(bBrush, ClientRectangle)
        Catch
        Finally
            If Not bBrush Is Nothing Then
                bBrush.Dispose()
            End If
        End Try
    End Sub
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The gradient is stretched over ClientRectangle, so after a size change the whole area
        ' has to be painted again.
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Reads ElriVo.xml from the folder of the executing assembly. The file, its
    ''' configuration/Usuario element, and key and value attributes on every add entry must exist;
    ''' nothing here catches their absence. A value of "1" under the form's Name maximizes; any
    ''' other value gives a normal window.
    ''' </summary>
    Private Sub Configuraciones()
        Dim thisAssembly As System.Reflection.Assembly
        thisAssembly = System.Reflection.Assembly.GetExecutingAssembly()

        Dim PATHAPLICATION As String
        PATHAPLICATION = thisAssembly.Location

        Dim currentDir As String = PATHAPLICATION
        currentDir = System.IO.Path.GetDirectoryName(PATHAPLICATION)

        Dim info As New System.IO.FileInfo(currentDir & "\ElriVo.xml")
        Dim xmlDocConfig As New System.Xml.XmlDocument

        xmlDocConfig.Load(info.FullName)
        Dim Xnodo As System.Xml.XmlNode

        ' Each add entry is checked against three keys built from the form's Name: a form named X
        ' reads X for the window state and XColor1 and XColor2 for the two gradient ends.
        For Each Xnodo In xmlDocConfig.Item("configuration").Item("Usuario")
            If Xnodo.Name = "add" Then

                If Xnodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If (Xnodo.Attributes.GetNamedItem("value").Value = "1") Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If

                If Xnodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    Me.TopLeftColor.Color = ColorDesdeNombre(Xnodo.Attributes.GetNamedItem("value").Value.ToString)
                End If

                If Xnodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    Me.BottomRightColor.Color = ColorDesdeNombre(Xnodo.Attributes.GetNamedItem("value").Value.ToString)
                End If

            End If
        Next

    End Sub

    ''' <summary>
    ''' Uses the same keys as Configuraciones and needs the same file layout. It only updates
    ''' entries that already exist and adds none. Any state other than maximized is stored as "0",
    ''' so a minimized form reopens normal.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim thisAssembly As System.Reflection.Assembly
        thisAssembly = System.Reflection.Assembly.GetExecutingAssembly()

        Dim PATHAPLICATION As String
        PATHAPLICATION = thisAssembly.Location

        Dim currentDir As String = PATHAPLICATION
        currentDir = System.IO.Path.GetDirectoryName(PATHAPLICATION)

        Dim info As New System.IO.FileInfo(currentDir & "\ElriVo.xml")
        Dim xmlDocConfig As New System.Xml.XmlDocument

        xmlDocConfig.Load(info.FullName)
        Dim Xnodo As System.Xml.XmlNode

        For Each Xnodo In xmlDocConfig.Item("configuration").Item("Usuario")
            If Xnodo.Name = "add" Then

                If Xnodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        Xnodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        Xnodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If


                If Xnodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    Xnodo.Attributes.GetNamedItem("value").Value = Color1
                End If

                If Xnodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    Xnodo.Attributes.GetNamedItem("value").Value = Color2
                End If

            End If
        Next
        ' Saving rewrites the whole file in place, and the entries of other forms are written back
        ' unchanged.
        xmlDocConfig.Save(info.FullName)
    End Sub

    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim a As Short

        a = Asc(e.KeyChar)

        ' Character 27 is Escape. Texto wires this handler to the form's KeyPress.
        If (a = 27) Then
            Me.Close()
        End If

    End Sub
    ''' <summary>
    ''' Empties both branch boxes and their description labels, then resets the date range. The end
    ''' date becomes today, so a cleared form filters up to the current day.
    ''' </summary>
    Private Sub Limpiar()
        TextBox1.Text = ""
        Label6.Text = ""
        TextBox2.Text = ""
        Label3.Text = ""

        Fecha1.ResetText()
        Fecha2.ResetText()

        Fecha1.Text = "01/01/2017"
        Fecha2.Text = Now.ToShortDateString
        MdBuscador.Campo_clave_tablas = 0
        TextBox1.Focus()
    End Sub
    Private Sub Texto()
        Label1.Text = "Desde Sucursal: *"
        Label2.Text = "Hasta Sucursal: *"
        Label4.Text = "Desde Fecha Ingreso: "
        Label5.Text = "Hasta Fecha Ingreso: "
        cmdMostrar.Text = "&Exportar"
        cmdLimpiar.Text = "Li&mpiar"
        Tool1.SetToolTip(cmdMostrar, "Exporta el archivo en el TXT")
        Tool1.SetToolTip(cmdLimpiar, "Limpia la pantalla")
        AddHandler Me.KeyPress, AddressOf Salir
    End Sub
    ''' <summary>
    ''' Texto runs first so Salir is attached early. Limpiar runs last, after the saved window state
    ''' and colours are applied, so the fields start blank and focus lands on TextBox1.
    ''' </summary>
    Private Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Texto()
        AsignarEventos(Me)
        Configuraciones()
        Limpiar()
        Label7.Text = ""
    End Sub

    ''' <summary>
    ''' Only the folder is checked here. The rows come from the last Button1 load, and Exportar
    ''' reports when there are none.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        If TextBox3.Text.Trim.Length = 0 Then
            Mensaje("No ha especificado una Dirección para la exportación", Nothing)
            TextBox3.Focus()
            Exit Sub
        End If

        Exportar()
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim a As Short

        a = Asc(e.KeyChar)

        ' Keys not found in StringCadena become 0 and are swallowed at the end. Enter gets through
        ' only when StringCadena contains it, and then it moves focus to TextBox2.
        If InStr(StringCadena, Chr(a)) = 0 Then
            a = 0
        Else
            If (a = 13) Then TextBox2.Focus()
        End If

        ' '*' (42) opens the branch lookup only when StringCadena contains it, since otherwise a
        ' is already 0. A non-zero key from the lookup puts the key in Tag, the number in Text and
        ' the description in Label6. The '*' itself is always swallowed.
        If (a = 42) Then
            Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
            If Not Campo_clave_tablas = 0 Then
                TextBox1.Tag = Campo_clave_tablas
                TextBox1.Text = Campo_numero_tablas
                Label6.Text = Campo_descripcion_tablas

            End If
            a = 0
        End If
        If (a = 0) Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Same filtering and lookup as TextBox1_KeyPress, except that Enter moves to Fecha1 and the
    ''' result goes to TextBox2 and Label3.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim a As Short

        a = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(a)) = 0 Then
            a = 0
        Else
            If (a = 13) Then Fecha1.Focus()
        End If

        If (a = 42) Then
            Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")


            If Not Campo_clave_tablas = 0 Then
                TextBox2.Tag = Campo_clave_tablas
                TextBox2.Text = Campo_numero_tablas
                Label3.Text = Campo_descripcion_tablas
            End If
            a = 0
        End If
        If (a = 0) Then e.Handled = True
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim a As Short

        a = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(a)) = 0 Then
            a = 0
        End If

        If (a = 42) Then
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")

            If Not Campo_clave_tablas = 0 Then
            End If
            a = 0
        End If
        If (a = 0) Then e.Handled = True
    End Sub

    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim a As Short

        a = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(a)) = 0 Then
            a = 0
        Else
            If (a = 13) Then cmdMostrar.Focus()
        End If

        If (a = 0) Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Unlike the other fields, no key is filtered here. Enter moves to Fecha2 and '*' shows the
    ''' control's Mensaje text.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim a As Short

        a = Asc(e.KeyChar)

        If (a = 13) Then Fecha2.Focus()

        If (a = 42) Then Mensaje(Fecha1.Mensaje, Nothing)

    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim a As Short

        a = Asc(e.KeyChar)

        ' Enter, when StringCadena allows it, moves to Button1, so the Enter chain ends at the
        ' load button.
        If InStr(StringCadena, Chr(a)) = 0 Then
            a = 0
        Else
            If (a = 13) Then Button1.Focus()
        End If


        If (a = 0) Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Up and Down walk a ring of TextBox1, TextBox2, Fecha1 and Fecha2, wrapping from Fecha2 back
    ''' to TextBox1 and the reverse. Setting Handled keeps the control from also acting on the arrow
    ''' key.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up
                Fecha2.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up
                TextBox1.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up
                Fecha2.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down

        End Select
    End Sub

    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up

            Case System.Windows.Forms.Keys.Down
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up
                TextBox2.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                Fecha2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up
                Fecha1.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Dim NumSucursal As String
        ' descripcion_rango receives the box, its label, the branch table and column names and
        ' EmpCodigo. Whatever text it returns is passed straight to Mensaje.
        NumSucursal = funcion.descripcion_rango(TextBox1, Label6, "NUMSUCURSAL", "SUCURSAL", "DESSUCURSAL", EmpCodigo)
        Mensaje(NumSucursal, Nothing)
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Dim NumSucursal As String
        NumSucursal = funcion.descripcion_rango(TextBox2, Label3, "NUMSUCURSAL", "SUCURSAL", "DESSUCURSAL", EmpCodigo)
        Mensaje(NumSucursal, Nothing)
    End Sub

    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        ' Shows whatever Fecha1.Mensaje holds once the field is left.
        Mensaje(Fecha1.Mensaje, Nothing)
    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje, Nothing)
        ' An empty end date is refilled with today, so leaving the field never leaves the range
        ' open at the top.
        If Fecha2.FechaCadena = "" Then
            Fecha2.Text = Now.ToShortDateString
        End If
    End Sub

    ''' <summary>
    ''' Returns False and focuses the field at fault when a range is reversed. Leaving either branch
    ''' bound empty skips the branch check.
    ''' </summary>
    Public Function Validaciones() As Boolean
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            ' Numeric branches are compared as Long, so 9 to 10 passes. Otherwise the text
            ' comparison applies, so B to A fails.
            If IsNumeric(TextBox1.Text.Trim()) And IsNumeric(TextBox2.Text.Trim()) Then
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

        ' Dates are compared only when both controls hold a date.
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Mensaje("La fecha debe ser mayor", Nothing)
                Fecha2.Focus()
                Return False
            End If
        End If
        Return True
    End Function
    Public Function ArmarCondicion()
        ' Starting with 1 = 1 lets every later clause begin with AND and keeps an unfiltered
        ' search a valid WHERE. At most one of the three branch clauses applies, and likewise for
        ' the dates.
        condicion = "1 = 1 "
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            ' Single quotes are doubled so each value stays inside its SQL string literal.
            condicion = condicion & "AND S.NUMSUCURSAL >= '" & Replace(TextBox1.Text, "'", "''") & "' AND S.NUMSUCURSAL <= '" & Replace(TextBox2.Text, "'", "''") & "' "
        End If
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length = 0 Then
            condicion = condicion & "AND  S.NUMSUCURSAL >= '" & Replace(TextBox1.Text, "'", "''") & "'"
        End If
        If TextBox1.Text.Length = 0 And TextBox2.Text.Length <> 0 Then
            condicion = condicion & "AND  S.NUMSUCURSAL <= '" & Replace(TextBox2.Text, "'", "''") & "' "
        End If

        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            ' The start date gets 00:00:00 and the end date 23:59:59, so the whole last day is
            ' included. FECHAINGRESO is cast to DATETIME before both comparisons.
            condicion = condicion & "AND CAST(PC.FECHAINGRESO AS DATETIME)  >= CAST('" & Replace(Fecha1.FechaCadena, "'", "''") & " 00:00:00 ' AS DATETIME) AND CAST(PC.FECHAINGRESO AS DATETIME) <= CAST('" & Replace(Fecha2.FechaCadena, "'", "''") & " 23:59:59 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            condicion = condicion & "AND CAST(PC.FECHAINGRESO AS DATETIME) >= CAST('" & Replace(Fecha1.FechaCadena, "'", "''") & " 00:00:00 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion & "AND CAST(PC.FECHAINGRESO AS DATETIME) <= CAST('" & Replace(Fecha2.FechaCadena, "'", "''") & " 23:59:59 ' AS DATETIME) "
        End If

        Return condicion
    End Function
    Private Function PasarFormatoFecha()
        ' The value comes back from sentFuncion.Descripcion_Tabla for a GETDATE() expression and
        ' is converted to Date.
        Dim fechaAct As Date = (sentFuncion.Descripcion_Tabla("CONVERT(VARCHAR(10),GETDATE(),103)) AS DESCRIPCION ----", "---LOCO", "---LOCO", 0, 1))

        ' Packs the date into a YYYYMMDD integer: day 5 of month 3 of year Y gives Y*10000 + 300 +
        ' 5. The same value names the file and starts its first line.
        Dim fecha As Integer = Year(fechaAct) * 10000 + Month(fechaAct) * 100 + fechaAct.Day
        Return fecha

    End Function

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub

    Private Sub Label7_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Label8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label8.Click

    End Sub

    ''' <summary>
    ''' cmdMostrar is enabled only after a non-empty load, and a completed Exportar disables it
    ''' again, so each load allows one export.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Validaciones() = True Then
            DataGrid1 = New DataGrid()
            DataGrid1.DataSource = Nothing
            dt.Rows.Clear()
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            ' ArmarCondicion is evaluated at click time, so the filter reflects the current boxes
            ' and dates.
            dt = CargarClientes(TextBox1.Text, TextBox2.Text, Fecha1.Text, Fecha2.Text, ArmarCondicion)
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Try
                If dt.Rows.Count = 0 Then
                    Mensaje("No hay Clientes para exportar en el rango de Fecha ingresada", Nothing)
                    TextBox1.Focus()
                    Exit Sub
                End If
                DataGrid1.DataSource = dt
                cmdMostrar.Enabled = True
                Mensaje("Se ha cargado " & dt.Rows.Count & " registro(s) para exportar", Nothing)
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        BuscarDireccion()
    End Sub
    Private Sub BuscarDireccion()
        dlExportar = New FolderBrowserDialog()
        dlExportar.Description = "Exportar a: "
        dlExportar.RootFolder = Environment.SpecialFolder.MyComputer
        dlExportar.ShowNewFolderButton = True

        ' Only an OK result changes TextBox3; cancelling keeps the previous folder.
        If dlExportar.ShowDialog = Windows.Forms.DialogResult.OK Then
            TextBox3.Text = dlExportar.SelectedPath
        End If
        If TextBox3.Text Is Nothing Then
            Mensaje("No ha Seleccionado directorio para exportar", Nothing)
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Builds the SELECT around the given WHERE text and fills a new DataTable, which also replaces
    ''' dt. SUCURSAL is joined on CODEMPRESA alone, so a client matches once per branch of its
    ''' company in the range and DISTINCT collapses those copies. A client whose company has no
    ''' branch in the range is left out.
    ''' </summary>
    Function CargarClientes(ByVal desdeSucursal As String, ByVal hastaSucursal As String, ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal condiciones As String) As DataTable
        DataGrid1 = New DataGrid()
        dt = New DataTable
        dt.Rows.Clear()
        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir

        sql = ""
        ' ACTIVO 1 becomes S and 0 becomes N. Any other value, including NULL, gives NULL in
        ' ACTIVO_SN.
        sql = "SELECT DISTINCT" & vbCrLf & _
            "PC.NUMCLIENTE, " & vbCrLf & _
            "(PC.NOMBRE + ' ' + PC.APELLIDO)AS NOMBRECOMPLETO, " & vbCrLf & _
            "CASE" & vbCrLf & _
            "WHEN PC.ACTIVO = 1 THEN 'S'" & vbCrLf & _
            "WHEN PC.ACTIVO = 0 THEN 'N'" & vbCrLf & _
            "END AS ACTIVO_SN" & vbCrLf & _
            "FROM PRESTAMOCLIENTE PC " & vbCrLf & _
            "INNER JOIN SUCURSAL S ON S.CODEMPRESA = PC.CODEMPRESA " & vbCrLf & _
            "WHERE " & condiciones & ""
        Try

            cmd = New SqlClient.SqlCommand
            cmd.Connection = cnn
            cmd.CommandType = CommandType.Text
            ' CommandTimeout is in seconds.
            cmd.CommandTimeout = 150000
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dt)

            cnn.Close()
        Catch ex As Exception
            ' After the message, the table is still returned, possibly empty, so callers see zero
            ' rows instead of an exception.
            MsgBox(ex.ToString)

        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
        Return dt
    End Function

    Private Sub Exportar()
        ' A folder ending in a backslash gets only the file name appended, and any other folder
        ' gets a backslash first. Either way the name is Clientes_ followed by the packed date and
        ' .txt.
        If Microsoft.VisualBasic.Right(TextBox3.Text.Trim, 1) = "\" Then
            Direccion = TextBox3.Text.Trim & "Clientes" & "_" & PasarFormatoFecha() & ".txt"
        Else
            Direccion = TextBox3.Text.Trim & "\Clientes" & "_" & PasarFormatoFecha() & ".txt"
        End If

        Dim i As Long
        Try

            ' Output mode replaces any file of the same name. An invalid path throws here, and the
            ' outer Catch reports it.
            FileOpen(1, Direccion, OpenMode.Output, OpenAccess.Write)
            ' Label3 also shows the To-branch description, and setting it here overwrites that
            ' text.
            Label3.Text = "0"
            Label3.Visible = True
            Cont = 0

            DataGrid1.DataSource = dt
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Try
                Dim NombreCompleto As String
                Dim CodPostal As String
                Dim NumCliente As String
                If dt.Rows.Count > 0 Then
                    ' The header line is the packed date and the row count, each followed by a
                    ' semicolon. With three rows it ends in ;3;
                    PrintLine(1, PasarFormatoFecha() & ";" & dt.Rows.Count & ";")

                    For i = 0 To dt.Rows.Count - 1

                        NumCliente = dt.Rows(i).Item("NUMCLIENTE").ToString
                        NombreCompleto = dt.Rows(i).Item("NOMBRECOMPLETO").ToString
                        CodPostal = dt.Rows(i).Item("ACTIVO_SN").ToString

                        Cont += 1

                        ' Fields are joined with ';' plus the quote marks built here: client 15,
                        ' name NAME, ACTIVO_SN S gives 15';'NAME';'S'. CodPostal carries
                        ' ACTIVO_SN.
                        PrintLine(1, NumCliente.Trim & "';'" & NombreCompleto.Trim & "';'" & CodPostal.Trim & "'")
                    Next
                End If

                FileClose(1)
                Me.Cursor = System.Windows.Forms.Cursors.Default
                Label3.Visible = False
                If dt.Rows.Count > 0 Then
                    ' UpdateAquiPagoCliente receives dt only when Cont matches the row count. An
                    ' exception inside the loop jumps to the inner Catch and bypasses it.
                    If Cont = dt.Rows.Count Then
                        Mensaje("Se han exportado los " & dt.Rows.Count & " Registros cargados ", Nothing)
                        funcion.UpdateAquiPagoCliente(dt)
                    ElseIf Cont < dt.Rows.Count Then
                        Mensaje("Se ha exportado solamente  " & Cont & " de los " & dt.Rows.Count & " registros cargados ", Nothing)
                    End If
                Else

                    Mensaje("No hay Clientes para exportar en el rango de Fecha ingresada", Nothing)

                End If
                ' Disabling cmdMostrar forces a new load before the next export.
                cmdMostrar.Enabled = False
                cmdLimpiar.Enabled = True

            Catch ex As Exception
                MsgBox("Error.." & Chr(13) & "Ha ocurrido un error durante la exportación...", MsgBoxStyle.Critical, "Exportar")
                MsgBox(ex.ToString & " " & Cont.ToString)
                ' Closing file 1 here releases the handle. The lines already written stay in the
                ' file.
                FileClose(1)
                TextBox3.Focus()
                Me.Cursor = Cursors.Default
                Label3.Visible = False
            End Try

        Catch ex As Exception
            MsgBox("Error.." & Chr(13) & "Dirección de exportación no válida...", MsgBoxStyle.Critical, "Exportar")
            ' Also reached when FileOpen fails. FileClose is still called on file 1.
            FileClose(1)
            TextBox3.Focus()
            Me.Cursor = Cursors.Default

        End Try
    End Sub

    ''' <summary>
    ''' Slices ToShortDateString by position, assuming a two-digit day, then a two-digit month, then
    ''' the year, each separated by one character. It returns the year followed by the month, so
    ''' 05/03/Y gives Y03.
    ''' </summary>
    Public Function FechaExportacion()
        Dim dia As String = Mid(Now.ToShortDateString, 1, 2)
        Dim mes As String = Mid(Now.ToShortDateString, 4, 2)
        Dim año As String = Mid(Now.ToShortDateString, 7)
        Dim fecha As String
        fecha = año & mes
        Return fecha

    End Function

    Private Sub Fecha2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha2.TextChanged

    End Sub

    Private Sub Button1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Button1.KeyPress

    End Sub
End Class
End Namespace
