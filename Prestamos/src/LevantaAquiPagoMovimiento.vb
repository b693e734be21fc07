' A Windows Forms screen that loads loan instalments with pending balances for a branch range and
' a delivery-date range, then writes them to a semicolon-separated text file in a folder the user
' chooses. On load it sets captions, reads window state and gradient colours from an XML settings
' file, and clears the inputs. Button1 builds a WHERE clause with ArmarCondicion, and
' CargarMovimientos fills the shared dt table from SQL Server. cmdMostrar then runs Exportar,
' which writes a header line and one line per row and passes dt to funcion.UpdateAquiPago. Loading
' must come before exporting, because Exportar only reads what dt already holds. Closing the form
' writes the window state and colours back to the same XML file.
Imports System.Data.SqlClient
Imports System.Xml

Namespace Prestamos
    Public Class LevantaAquiPagoMovimiento
        Dim i, tipo As Integer
        Dim condicion, orden As String
        Dim canDecimales As Long
        Dim Color1 As String
        Dim Color2 As String
        Friend WithEvents dlExportar As FolderBrowserDialog
        Friend WithEvents DataGrid1 As DataGrid
        Dim Direccion As String
        Private sentFuncion As New Funcion.Funcion
        ''' <summary>
        ''' Shared between Button1_Click, CargarMovimientos and Exportar. CargarMovimientos replaces
        ''' it with a new table on each load, and Exportar writes whatever rows it holds at that
        ''' moment.
        ''' </summary>
        Private dt As New DataTable
        Private ser As New BD.ABD
        Private sql As String
        Private cmd As SqlCommand
        Private dr As SqlDataReader
        Private da As SqlDataAdapter
        Private cnn As SqlConnection
        ''' <summary>
        ''' Counts the lines Exportar has written in its current run, and is compared with
        ''' dt.Rows.Count to choose the final message.
        ''' </summary>
        Dim Cont As Long

        Public Sub New()
            MyBase.New()

            'El Diseñador de Windows Forms requiere esta llamada.
            InitializeComponent()

            'Agregar cualquier inicialización después de la llamada a InitializeComponent()

        End Sub

        ''' <summary>
        ''' Refreshes first so the background repaints with the new gradient, then keeps each
        ''' colour's Name so _Closing can save it. In the shown code, Color1 and Color2 are assigned
        ''' only here, so they stay unset unless a colour changes during the session.
        ''' </summary>
        Private Sub ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
            Me.Refresh()
            Color1 = TopLeftColor.Color.Name.ToString
            Color2 = BottomRightColor.Color.Name.ToString
        End Sub
        ''' <summary>
        ''' Fills the whole client area with a diagonal gradient from TopLeftColor to
        ''' BottomRightColor instead of calling the base background paint. Any drawing error is
        ''' swallowed, and the brush is disposed in Finally whether or not FillRectangle succeeded.
        ''' </summary>
        Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
            Dim brush As System.Drawing.Brush = Nothing
            Try
                Try
                    brush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
                    e.Graphics.FillRectangle(brush, Me.ClientRectangle)
                Catch
                End Try
            Finally
                If brush IsNot Nothing Then brush.Dispose()
            End Try
        End Sub
        ''' <summary>
        ''' Forces a repaint on resize so the gradient is stretched to the new client rectangle
        ''' rather than only the newly exposed strip.
        ''' </summary>
        Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
            Me.Refresh()
        End Sub
        Private Sub Configuraciones()
            Dim Source As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
            Dim location As String = Source.Location

            Dim red As String = location

            red = IO.Path.GetDirectoryName(location)
            ' Settings live in ElriVo.xml beside the executing assembly, and Load throws if the
            ' file is absent. The form Name is the key for window state ("1" means maximised);
            ' Name + "Color1" and "Color2" hold colour names.
            Dim DocXMLo As New IO.FileInfo(red + "\ElriVo.xml")
            Dim odocXML As New Xml.XmlDocument
            odocXML.Load(DocXMLo.FullName)
            ' Only "add" nodes under configuration/Usuario are looked at, and a node without a key
            ' attribute would throw here. The colour keys take effect through Color.FromName, so a
            ' value must be a name that Color.FromName recognises.
            For Each oNodtXMLL As Xml.XmlNode In odocXML.Item("configuration").Item("Usuario")
                If oNodtXMLL.Name = "add" Then
                    If oNodtXMLL.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                        If oNodtXMLL.Attributes.GetNamedItem("value").Value = "1" Then
                            Me.WindowState = FormWindowState.Maximized
                        Else : Me.WindowState = FormWindowState.Normal
                        End If
                    End If
                    If oNodtXMLL.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                        Me.TopLeftColor.Color = Color.FromName(oNodtXMLL.Attributes.GetNamedItem("value").Value.ToString)
                    End If
                    If oNodtXMLL.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                        Me.BottomRightColor.Color = Color.FromName(oNodtXMLL.Attributes.GetNamedItem("value").Value.ToString)
                    End If
                End If
            Next
        End Sub
        ''' <summary>
        ''' Mirrors Configuraciones but writes values back. It only updates keys already present in
        ''' the file and never adds missing ones, and it rewrites the file on every close.
        ''' </summary>
        Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
            Dim Source As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
            Dim location As String = Source.Location

            Dim red As String = location

            red = IO.Path.GetDirectoryName(location)
            Dim DocXMLo As New IO.FileInfo(red + "\ElriVo.xml")
            Dim odocXML As New Xml.XmlDocument
            odocXML.Load(DocXMLo.FullName)
            For Each oNodtXMLL As Xml.XmlNode In odocXML.Item("configuration").Item("Usuario")
                If oNodtXMLL.Name = "add" Then
                    If oNodtXMLL.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                        If Me.WindowState = FormWindowState.Maximized Then
                            oNodtXMLL.Attributes.GetNamedItem("value").Value = "1"
                        Else : oNodtXMLL.Attributes.GetNamedItem("value").Value = "0"
                        End If
                    End If
                    If oNodtXMLL.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                        ' Color1 and Color2 come from ColorChanged, not from the colour controls,
                        ' so they reflect only colours changed during this session.
                        oNodtXMLL.Attributes.GetNamedItem("value").Value = Color1
                    End If
                    If oNodtXMLL.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                        oNodtXMLL.Attributes.GetNamedItem("value").Value = Color2
                    End If
                End If
            Next
            odocXML.Save(DocXMLo.FullName)
        End Sub
        ''' <summary>
        ''' Wired to the form's KeyPress in Texto. Escape (27) closes the form, which runs _Closing
        ''' and saves settings. The form only receives keys typed into child controls when
        ''' KeyPreview is on.
        ''' </summary>
        Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
            Dim tecla As Short
            tecla = Asc(e.KeyChar)
            If tecla = 27 Then
                Me.Close()
            End If
        End Sub
        ''' <summary>
        ''' Resets both branch boxes, their description labels and the date pickers. It sets the end
        ''' date to today and the start date to a fixed literal.
        ''' </summary>
        Private Sub Limpiar()
            TextBox1.Text = ""
            Label6.Text = ""
            TextBox2.Text = ""
            Label3.Text = ""
            Fecha1.ResetText()
            Fecha2.ResetText()

            Fecha2.Text = Now.ToShortDateString
            Fecha1.Text = "01/01/2017"


            ' Clears the shared lookup key left by Buscar_Tabla, so a stale selection is not
            ' mistaken for a new one by the key handlers that test it.
            Campo_clave_tablas = 0
            TextBox1.Focus()
        End Sub
        Private Sub Texto()
            Label1.Text = "Desde Sucursal: *"
            Label2.Text = "Hasta Sucursal: *"
            Label4.Text = "Desde Fecha Ingreso: "
            Label5.Text = "Hasta Fecha Ingreso: "
            cmdMostrar.Text = "Exportar"
            cmdLimpiar.Text = "Limpiar"
            Tool1.SetToolTip(Me.cmdMostrar, "Exporta los datos en un bloc de notas")
            Tool1.SetToolTip(Me.cmdLimpiar, "Limpia la pantalla")
            ' Texto runs once from _Load, so this handler is attached once. Calling Texto again
            ' would attach Salir a second time.
            AddHandler Me.KeyPress, AddressOf Salir
        End Sub
        ''' <summary>
        ''' Order matters: captions and the Escape handler first, then AsignarEventos, then the
        ''' saved settings, and last Limpiar so the inputs start empty with the default dates.
        ''' </summary>
        Private Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Me.Texto()
            AsignarEventos(Me)
            Configuraciones()
            Limpiar()
        End Sub
        ''' <summary>
        ''' Requires an export folder in TextBox3. Exportar writes the rows already in dt, so
        ''' Button1 must have loaded them first.
        ''' </summary>
        Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
            If TextBox3.Text.Trim.Length = 0 Then
                Mensaje("No ha especificado una Dirección para la exportación", Nothing)
                TextBox3.Focus()
            Else
                Exportar()
            End If
        End Sub
        Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
            Limpiar()
        End Sub
        ''' <summary>
        ''' Every KeyPress handler here follows the same pattern. A character missing from
        ''' StringCadena is zeroed and swallowed through e.Handled, Enter moves focus forward, and
        ''' '*' (42) opens a lookup. Because the StringCadena test runs first, the lookup only opens
        ''' if StringCadena contains '*'.
        ''' </summary>
        Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
            Dim tecla As Short
            tecla = Asc(e.KeyChar)
            If InStr(StringCadena, Chr(tecla)) = 0 Then
                tecla = 0
            Else
                If tecla = 13 Then
                    TextBox2.Focus()
                End If
            End If
            ' Buscar_Tabla reports its choice through Campo_clave_tablas, Campo_numero_tablas and
            ' Campo_descripcion_tablas. A zero key means nothing was chosen, so the box keeps its
            ' current value.
            If tecla = 42 Then
                Buscar_Tabla("SUCURSAL", "DESSUCURSAL", _
                                  "CODSUCURSAL", _
                                  "NUMSUCURSAL", "Buscar Sucursal", _
                                  "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    ' The record key goes into Tag and the visible branch number into Text.
                    ' ArmarCondicion and CargarMovimientos use Text, not Tag.
                    TextBox1.Tag = Campo_clave_tablas
                    TextBox1.Text = Campo_numero_tablas
                    Label6.Text = Campo_descripcion_tablas
                End If
                ' Zeroing tecla makes the closing check swallow the '*' so it is not typed into
                ' the box.
                tecla = 0
            End If
            If tecla = 0 Then e.Handled = True
        End Sub
        Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
            Dim tecla As Short
            tecla = Asc(e.KeyChar)
            If InStr(StringCadena, Chr(tecla)) = 0 Then
                tecla = 0
            Else
                If tecla = 13 Then
                    Fecha1.Focus()
                End If
            End If
            If tecla = 42 Then
                Buscar_Tabla("SUCURSAL", "DESSUCURSAL", _
                                  "CODSUCURSAL", _
                                  "NUMSUCURSAL", "Buscar Sucursal", _
                                  "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox2.Tag = Campo_clave_tablas
                    TextBox2.Text = Campo_numero_tablas
                    Label3.Text = Campo_descripcion_tablas
                End If
                tecla = 0
            End If
            If tecla = 0 Then e.Handled = True
        End Sub
        Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
            Dim tecla As Short
            tecla = Asc(e.KeyChar)
            If InStr(StringCadena, Chr(tecla)) = 0 Then
                tecla = 0
            End If
            If tecla = 42 Then
                Buscar_Tabla("MONEDA", "DESMONEDA", _
                                  "CODMONEDA", _
                                  "NUMMONEDA", "Buscar Moneda", _
                                  "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                End If
                tecla = 0
            End If
            If tecla = 0 Then e.Handled = True
        End Sub
        Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
            Dim tecla As Short
            tecla = Asc(e.KeyChar)
            If InStr(StringCadena, Chr(tecla)) = 0 Then
                tecla = 0
            Else
                If tecla = 13 Then
                    cmdMostrar.Focus()
                End If
            End If
            If tecla = 0 Then e.Handled = True
        End Sub
        ''' <summary>
        ''' Unlike the other KeyPress handlers, this one does not filter characters through
        ''' StringCadena, and '*' shows the picker's own Mensaje text instead of opening a lookup.
        ''' </summary>
        Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
            Dim tecla As Short
            tecla = Asc(e.KeyChar)
            If tecla = 13 Then
                Fecha2.Focus()
            End If
            If tecla = 42 Then
                Mensaje(Fecha1.Mensaje, Nothing)
            End If
        End Sub
        Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
            Dim tecla As Short
            tecla = Asc(e.KeyChar)
            If InStr(StringCadena, Chr(tecla)) = 0 Then
                tecla = 0
            Else
                If tecla = 13 Then
                    ' Enter on the last date field moves focus to Button1, so pressing Enter again
                    ' runs the load.
                    Button1.Focus()
                End If
            End If
            If tecla = 0 Then e.Handled = True
        End Sub
        ''' <summary>
        ''' The Up/Down handlers form a wrapping cycle TextBox1, TextBox2, Fecha1, Fecha2. Down from
        ''' Fecha2 returns to TextBox1, and Up from TextBox1 goes to Fecha2.
        ''' </summary>
        Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
            Select Case e.KeyCode
                Case Keys.Up
                    Fecha2.Focus()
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
        Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
            Select Case e.KeyCode
                Case Keys.Up
                    Fecha2.Focus()
                    e.Handled = True
                Case Keys.Down
            End Select
        End Sub
        Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
            Select Case e.KeyCode
                Case Keys.Up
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
                    TextBox1.Focus()
                    e.Handled = True
            End Select
        End Sub
        ''' <summary>
        ''' On leaving the box, the typed branch number and its description label are passed to
        ''' funcion.descripcion_rango together with the SUCURSAL table columns and EmpCodigo, and
        ''' the returned text is shown through Mensaje.
        ''' </summary>
        Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
            Mensaje(funcion.descripcion_rango(TextBox1, Label6, "NUMSUCURSAL", "SUCURSAL", "DESSUCURSAL", EmpCodigo), Nothing)
        End Sub
        Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
            Mensaje(funcion.descripcion_rango(TextBox2, Label3, "NUMSUCURSAL", "SUCURSAL", "DESSUCURSAL", EmpCodigo), Nothing)
        End Sub
        Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        End Sub
        Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
            Mensaje(Fecha1.Mensaje, Nothing)
        End Sub
        Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
            Mensaje(Fecha2.Mensaje, Nothing)
            ' An empty end date is replaced with today, so after this field is left the upper date
            ' bound is not blank.
            If Fecha2.FechaCadena = "" Then Fecha2.Text = Now.ToShortDateString
        End Sub
        ''' <summary>
        ''' Returns False and moves focus to the offending field when a "to" value is below its
        ''' "from" value. A range with only one end filled in passes unchecked.
        ''' </summary>
        Public Function Validaciones() As Boolean
            If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
                If IsNumeric(TextBox1.Text.Trim) And IsNumeric(TextBox2.Text.Trim) Then
                    ' When both branch entries are numeric they are compared as numbers, so "9" to
                    ' "10" passes. Only non-numeric entries fall to the string comparison on the
                    ' next branch.
                    If CLng(TextBox2.Text) < CLng(TextBox1.Text) Then
                        Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....", Nothing)
                        TextBox2.Focus()
                        Return False
                    End If
                Else
                    ' A text comparison, so "B" to "A" is rejected because "A" sorts before "B".
                    If TextBox2.Text < TextBox1.Text Then
                        Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....", Nothing)
                        TextBox2.Focus()
                        Return False
                    End If
                End If
            End If
            ' Dates are compared only when both pickers hold a value. A start later than the end
            ' is rejected, while equal dates pass.
            If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
                If Date.Compare(Fecha2.FechaDate, Fecha1.FechaDate) < 0 Then
                    Mensaje("La fecha debe ser mayor", Nothing)
                    Fecha2.Focus()
                    Return False
                End If
            End If
            Return True
        End Function
        Public Function ArmarCondicion()
            condicion = "1 = 1 "


            ' Exactly one of these three blocks applies when at least one branch box is filled:
            ' both give a closed range, and one gives an open-ended bound. With both boxes empty,
            ' no branch filter is added.
            If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
                condicion += "AND SUC.NUMSUCURSAL >= @DesdeSucursal AND SUC.NUMSUCURSAL <= @HastaSucursal "
            End If
            If TextBox1.Text.Length <> 0 And TextBox2.Text.Length = 0 Then
                condicion += "AND  SUC.NUMSUCURSAL >= @DesdeSucursal "
            End If
            If TextBox1.Text.Length = 0 And TextBox2.Text.Length <> 0 Then
                condicion += "AND  SUC.NUMSUCURSAL <= @HastaSucursal "
            End If
            ' The start date is padded to 00:00:00 and the end date to 23:59:59, so every delivery
            ' on the end day is included. The same three-way choice as for branches decides which
            ' bounds appear.
            If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
                condicion += "AND CAST(PC.FECHAENTREGA AS DATETIME)  >= " & _
                    "CAST(@DesdeFecha + ' 00:00:00 ' AS DATETIME) AND " & _
                             "CAST(PC.FECHAENTREGA AS DATETIME) <= " & _
                    "CAST(@HastaFecha + ' 23:59:59 ' AS DATETIME) "
            End If
            If Fecha1.FechaCadena <> "" And _
                Fecha2.FechaCadena = "" Then
                condicion += _
                    "AND CAST(PC.FECHAENTREGA AS DATETIME) >= " & _
                    "CAST(@DesdeFecha + ' 00:00:00 ' AS DATETIME) "
            End If
            If Fecha1.FechaCadena = "" And _
                Fecha2.FechaCadena <> "" Then
                condicion += _
                    "AND CAST(PC.FECHAENTREGA AS DATETIME) <= " & _
                    "CAST(@HastaFecha + ' 23:59:59 ' AS DATETIME) "
            End If
            ' Added unconditionally, so only instalments with both amortisation and interest
            ' balances above zero, on loans not marked deleted, are ever loaded.
            condicion += "AND PD.SALDOAMORTI > 0 AND PD.SALDOINTERES > 0 "

            condicion += "AND PC.ELIMINADO = 0"

            Return condicion
        End Function
        ''' <summary>
        ''' Gets the current date through sentFuncion.Descripcion_Tabla, parses the result with
        ''' CDate, and packs it into an integer.
        ''' </summary>
        Private Function PasarFormatoFecha()
            Dim date1 As Date
            Dim Fecha As Integer
            date1 = CDate(sentFuncion.Descripcion_Tabla("CONVERT(VARCHAR(10),GETDATE(),103)) AS DESCRIPCION ----", "---LOCO", "---LOCO", 0, 1))
            ' Multiplying by 10000 and 100 gives eight digits in yyyyMMdd order, with month and
            ' day each taking two digits, so the result sorts chronologically.
            Fecha = Year(date1) * 10000 + Month(date1) * 100 + date1.Day
            Return Fecha
        End Function
        Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        End Sub
        Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        End Sub
        Private Sub Label8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label8.Click
        End Sub
        ''' <summary>
        ''' Replaces the DataGrid1 field with a fresh grid and clears dt before reloading. The wait
        ''' cursor covers the database call.
        ''' </summary>
        Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
            DataGrid1 = New System.Windows.Forms.DataGrid()
            DataGrid1.DataSource = Nothing
            dt.Rows.Clear()
            Me.Cursor = Cursors.WaitCursor

            ' The branch texts are passed as the sucursal parameters. The date arguments are
            ' passed too, but CargarMovimientos binds the date parameters from the pickers'
            ' FechaCadena instead.
            dt = CargarMovimientos(TextBox1.Text, TextBox2.Text, Fecha1.Text, Fecha2.Text, ArmarCondicion())

            Me.Cursor = Cursors.Default
            Try

                ' An empty result, including one left empty after a query error inside
                ' CargarMovimientos, ends here with a message, and cmdMostrar's enabled state is
                ' left as it was.
                If dt.Rows.Count = 0 Then
                    Mensaje("No hay Movimientos para exportar en el rango de Fecha ingresada", Nothing)
                    TextBox1.Focus()
                    Exit Sub
                End If


                DataGrid1.DataSource = dt
                ' Enables exporting only after a non-empty load. Exportar turns it off again when
                ' it finishes.
                cmdMostrar.Enabled = True

                Mensaje("Se ha cargado " & dt.Rows.Count & " registro(s) para exportar", Nothing)

            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        End Sub
        Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
            BuscarDireccion()
        End Sub
        ''' <summary>
        ''' Any folder chosen in the dialog replaces TextBox3. If the user cancels, the previous
        ''' path is kept, and the warning only appears when TextBox3 is still empty.
        ''' </summary>
        Private Sub BuscarDireccion()
            dlExportar = New FolderBrowserDialog()
            dlExportar.Description = "Exportar a: "
            dlExportar.RootFolder = Environment.SpecialFolder.MyComputer
            dlExportar.ShowNewFolderButton = True
            If dlExportar.ShowDialog() = DialogResult.OK Then
                TextBox3.Text = dlExportar.SelectedPath
            End If
            If TextBox3.Text.Trim.Length = 0 Then

                Mensaje("No ha Seleccionado directorio para exportar", Nothing)
            End If
        End Sub
        ''' <summary>
        ''' Opens a connection through ser.Abrir, runs the instalment query with the given WHERE
        ''' text, and returns the filled table, which is also the shared dt field. Errors are shown
        ''' in a message box and still return the table, possibly empty.
        ''' </summary>
        Public Function CargarMovimientos(ByVal desdeSucursal As String, ByVal hastaSucursal As String, ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal condiciones As String) As DataTable
            DataGrid1 = New System.Windows.Forms.DataGrid
            dt = New DataTable
            dt.Rows.Clear()
            cnn = New SqlConnection
            cnn = ser.Abrir

            sql = ""
            ' One row per instalment (loan detail) joined to its loan header, currency, client and
            ' branch. Dates come out as yyyymmdd text through style 112, and the month-year label
            ' comes from DATENAME. MORA is PORMORATORIO × 1.5 × 12 rounded to a whole number, so
            ' 2.5 gives 45. The literal columns fill fixed values in every row.
            sql = "SELECT " & vbNewLine & _
                    "PRE.NUMCLIENTE AS CLIENTE," & vbNewLine & _
                    "PC.NUMPRESTAMO AS NUMEROPRESTAMO," & vbNewLine & _
                    "(DATENAME(MM,PD.FECHAVCTO) + ' '  + DATENAME(yy,PD.FECHAVCTO)) AS FECHAVENCIMIENTOLETRA," & vbNewLine & _
                    " convert(varchar(10), PC.FECHAENTREGA,112) AS FECHAENTREGA," & vbNewLine & _
                    "convert(varchar(10),PD.FECHAVCTO,112) AS FECHAVENCIMIENTONUMERO," & vbNewLine & _
                    "MON.CODMONEDA AS CODIGOMONEDA," & vbNewLine & _
                    "CAST(PD.CUOTA AS NUMERIC(16,2)) AS IMPORTE," & vbNewLine & _
                    "CAST((PC.PORMORATORIO*1.5 * 12) AS NUMERIC(8,0)) AS MORA," & vbNewLine & _
                    " 'P' AS TIPOMORA," & vbNewLine & _
                     "  5 AS DIAGRACIA," & vbNewLine & _
                    " 0 AS INTERESPUNITORIO," & vbNewLine & _
                    " 'N' AS CANCELADO," & vbNewLine & _
                    "PD.NUMCUOTA AS NUMEROCUOTA" & vbNewLine & _
                    " FROM PRESTAMOCABECERA AS PC" & vbNewLine & _
                    " INNER JOIN PRESTAMODETALLE PD ON PD.CODPRESTAMO = PC.CODPRESTAMO" & vbNewLine & _
                    "INNER JOIN MONEDA MON ON MON.CODMONEDA = PC.CODMONEDA " & vbNewLine & _
                    "INNER JOIN PRESTAMOCLIENTE PRE ON PC.CODCLIENTE = PRE.CODCLIENTE" & vbNewLine & _
                    "INNER JOIN SUCURSAL SUC ON SUC.CODSUCURSAL  = PC.CODSUCURSAL" & vbNewLine & _
                    "WHERE " & condiciones & ""

            Try
                cmd = New SqlCommand
                cmd.Connection = cnn
                cmd.CommandType = CommandType.Text
                ' SqlCommand counts this in seconds, so a slow query is allowed to run for a very
                ' long time before timing out.
                cmd.CommandTimeout = 150000
                cmd.CommandText = sql
                ' All four parameters are always added, even when the WHERE text does not
                ' reference them, so ArmarCondicion can use any subset. A Nothing argument becomes
                ' an empty string.
                cmd.Parameters.Add("@DesdeSucursal", SqlDbType.VarChar).Value = If(desdeSucursal, String.Empty)
                cmd.Parameters.Add("@HastaSucursal", SqlDbType.VarChar).Value = If(hastaSucursal, String.Empty)
                ' The date values come from the pickers' FechaCadena text, and SQL Server casts
                ' them to DATETIME inside the WHERE clause.
                cmd.Parameters.Add("@DesdeFecha", SqlDbType.VarChar).Value = If(Fecha1.FechaCadena, String.Empty)
                cmd.Parameters.Add("@HastaFecha", SqlDbType.VarChar).Value = If(Fecha2.FechaCadena, String.Empty)
                da = New SqlDataAdapter(cmd)
                da.Fill(dt)
                cnn.Close()
            Catch ex As Exception
                MsgBox(ex.ToString)
            Finally
                ' Runs on both success and failure, so the connection is handed back to ser.Cerrar
                ' even when Fill throws.
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
            Return dt
        End Function

        ''' <summary>
        ''' Writes dt to a text file in the TextBox3 folder. The file has one header line with the
        ''' date integer, row count and total IMPORTE, then one line per row. After a complete
        ''' write, dt is passed to funcion.UpdateAquiPago.
        ''' </summary>
        Private Sub Exportar()

            Dim Cliente, NumeroPrestamo, FechaVenciemientoLetra, _
                FechaEntrega, FechaVenciemientoNumero, CodigoMoneda, Importe, _
                Mora, TipoMora, DiaGracia, InteresPunitorio, Cancelado, _
                NumeroCuota As String
            Dim sumImporte As Decimal = 0
            ' Adds a backslash only when the folder text lacks one, so the file name is "Cuotas_"
            ' plus the yyyyMMdd integer plus ".txt" in either case.
            If Strings.Right(TextBox3.Text.Trim, 1) = "\" Then
                Direccion = TextBox3.Text.Trim & "Cuotas_" & PasarFormatoFecha() & ".txt"
            Else
                Direccion = TextBox3.Text.Trim & "\Cuotas_" & PasarFormatoFecha() & ".txt"
            End If

            Try
                ' OpenMode.Output creates or overwrites the file. If the path cannot be opened,
                ' control jumps to the outer Catch with its invalid-path message.
                FileOpen(1, Direccion, OpenMode.Output, OpenAccess.Write)
                ' Label3 is also the description label for the "to" branch, so exporting
                ' overwrites that description and then hides the label.
                Label3.Text = "0"
                Label3.Visible = True
                Cont = 0
                DataGrid1.DataSource = dt
                Me.Cursor = Cursors.WaitCursor
                Try
                    If dt.Rows.Count > 0 Then
                        ' The first pass only sums IMPORTE so the total can go in the header
                        ' before any detail line. Each value is converted implicitly from the row
                        ' object to Decimal.
                        For fila As Long = 0 To dt.Rows.Count - 1
                            sumImporte += dt.Rows(fila)("IMPORTE")

                        Next
                        ' For two rows with IMPORTE 100.50 and 200.00, this writes the date
                        ' integer followed by "';2;300.50;". The decimal separator follows the
                        ' current culture.
                        PrintLine(1, PasarFormatoFecha() & "';" & dt.Rows.Count & ";" & sumImporte & ";")

                        ' Each column is converted implicitly to String. A NULL value cannot
                        ' convert and sends control to the inner Catch, leaving the file with the
                        ' lines written so far.
                        For fila As Long = 0 To dt.Rows.Count - 1
                            Cliente = dt.Rows(fila)("CLIENTE")
                            NumeroPrestamo = dt.Rows(fila)("NUMEROPRESTAMO")
                            FechaVenciemientoLetra = "Cuota " + dt.Rows(fila)("FECHAVENCIMIENTOLETRA")

                            FechaEntrega = dt.Rows(fila)("FECHAENTREGA")
                            FechaVenciemientoNumero = dt.Rows(fila)("FECHAVENCIMIENTONUMERO")
                            CodigoMoneda = dt.Rows(fila)("CODIGOMONEDA")
                            Importe = dt.Rows(fila)("IMPORTE")
                            Mora = dt.Rows(fila)("MORA")
                            TipoMora = dt.Rows(fila)("TIPOMORA")
                            DiaGracia = dt.Rows(fila)("DIAGRACIA")
                            InteresPunitorio = dt.Rows(fila)("INTERESPUNITORIO")
                            Cancelado = dt.Rows(fila)("CANCELADO")
                            NumeroCuota = dt.Rows(fila)("NUMEROCUOTA")

                            Cont += 1

                            ' The first three fields are joined with "';'", TIPOMORA and CANCELADO
                            ' are wrapped in single quotes, and the rest are bare and separated by
                            ' semicolons. No separator follows NUMEROCUOTA.
                            PrintLine(1, _
                                Cliente.Trim & "';'" & _
                                NumeroPrestamo.Trim & "';'" & _
                                FechaVenciemientoLetra.Trim & "';" & _
                                FechaEntrega.Trim & ";" & _
                                FechaVenciemientoNumero.Trim & ";" & _
                                CodigoMoneda.Trim & ";" & _
                                Importe.Trim & ";" & _
                                Mora.Trim & ";'" & _
                                TipoMora.Trim & "';" & _
                                DiaGracia.Trim & ";" & _
                                InteresPunitorio.Trim & ";'" & _
                                Cancelado.Trim & "';" & _
                                NumeroCuota.Trim)
                        Next
                    End If
                    FileClose(1)
                    Me.Cursor = Cursors.Default
                    Label3.Visible = False
                    ' UpdateAquiPago is called only when every loaded row was written, so a failed
                    ' or partial export leaves the rows untouched by that call.
                    If dt.Rows.Count > 0 Then
                        If Cont = dt.Rows.Count Then
                            Mensaje("Se han exportado los " & dt.Rows.Count & " Registros cargados ", Nothing)
                            funcion.UpdateAquiPago(dt)
                        ElseIf Cont < dt.Rows.Count Then
                            Mensaje("Se ha exportado solamente  " & Cont & " de los " & dt.Rows.Count & " registros cargados ", Nothing)
                        End If
                    Else : Mensaje("No hay registros cargados para exportar", Nothing)
                    End If

                    ' Exporting again needs a new load, which re-enables the button.
                    cmdMostrar.Enabled = False
                    cmdLimpiar.Enabled = True
                Catch ex As Exception
                    MsgBox("Error.." & vbCr & "Ha ocurrido un error durante la exportación...", MsgBoxStyle.Critical, "Exportar")
                    MsgBox(ex.ToString & " " & Cont.ToString)
                    FileClose(1)
                    TextBox3.Focus()
                    Me.Cursor = Cursors.Default
                    Label3.Visible = False
                End Try
            Catch ex As Exception
                MsgBox("Error.." & vbCr & "Dirección de exportación no válida...", MsgBoxStyle.Critical, "Exportar")
                FileClose(1)
                TextBox3.Focus()
                Me.Cursor = Cursors.Default
            End Try
        End Sub
        ''' <summary>
        ''' Cuts day, month and year out of the short date string by fixed positions, so it assumes
        ''' a dd/MM/yyyy-style pattern with two-digit day and month. It returns year followed by
        ''' month.
        ''' </summary>
        Public Function FechaExportacion()
            Dim strDia, strMes, strAno, strFecha As String
            ' strDia is extracted but does not appear in the returned string.
            strDia = Mid(Now.ToShortDateString, 1, 2)
            strMes = Mid(Now.ToShortDateString, 4, 2)
            strAno = Mid(Now.ToShortDateString, 7)
            strFecha = strAno & strMes
            Return strFecha
        End Function

        Private Sub Fecha2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha2.TextChanged

        End Sub
    End Class
End Namespace
