' A Windows form that loads rows for a date range into the shared table dt and writes them to an
' Excel workbook in a folder the user picks. On load, Texto sets captions and the Esc handler, and
' Configuraciones restores window state and two colours from ElriVo.xml; Limpiar then resets the
' inputs. Button1_Click validates the branch and date ranges, fills dt from
' Equifax.Actualizaciones and enables cmdMostrar. Button2 stores a folder in TextBox3, and
' cmdMostrar_Click requires that folder before Exportar copies dt cell by cell into a new
' workbook, saves it and shows it. _Closing writes the window state and colour names back into the
' same XML entries.
Imports SentEquifax1
Imports SentCliente
Imports Funcion.Funcion
Imports Fecha.Fecha
Imports Reportes.Excel
Imports System.data.SqlClient
Namespace Prestamos
Public Class EquifaxActualizaciones
    Dim i As Integer
    Dim tipo As Integer
    Dim condicion As String
    Dim orden As String
    Dim canDecimales As Long
    ''' <summary>
    ''' Color1 and Color2 hold the colour names last reported by ColorChanged; _Closing writes them
    ''' to the XML keys named after the form plus "Color1" or "Color2".
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String
    Friend WithEvents dlExportar As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents DataGrid1 As DataGrid
    Dim Direccion As String
    Dim sentFuncion As New Funcion.Funcion
    Dim Equifax As New Equifax
    ''' <summary>
    ''' dt is shared: Button1_Click replaces it with the loaded rows, and Exportar reads its columns
    ''' and rows to build the sheet and the result message.
    ''' </summary>
    Dim dt As New DataTable
    Dim ser As New BD.ABD
    Dim sql As String
    Dim cmd As SqlCommand
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter
    Dim cnn As SqlConnection
    Dim Cont As Long
    Dim objApp As Microsoft.Office.Interop.Excel.Application
    Dim objBook As Microsoft.Office.Interop.Excel._Workbook


    ''' <summary>
    ''' Both colour controls raise this handler, so each change re-reads both names and the stored
    ''' pair always matches the controls at that moment.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Repaints the whole form on every resize so its drawing follows the new size.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize


        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Only "add" nodes under configuration/Usuario are read. A key equal to the form's Name picks
    ''' the window state ("1" means maximized, anything else normal), and keys of Name plus "Color1"
    ''' or "Color2" give colour names passed to Color.FromName.
    ''' </summary>
    Private Sub Configuraciones()

        'Lee el archivo de aplicación para adquirir las configuraciones de la ventana
        Dim asm As System.Reflection.Assembly = _
        System.Reflection.Assembly.GetExecutingAssembly()
        Dim s As String = asm.Location
        Dim des As String = s
        des = System.IO.Path.GetDirectoryName(s)
        ' The settings file is ElriVo.xml beside the executing assembly. Load throws if it is
        ' missing, and _Load has no handler around this call.
        Dim f As New System.IO.FileInfo(des & "\" & "ElriVo.xml")

        Dim mdXMLSecuencial As New System.Xml.XmlDocument
        mdXMLSecuencial.Load(f.FullName)
        Dim n As System.Xml.XmlNode
        ' Item returns Nothing when the configuration or Usuario element is absent, so a file
        ' without them fails here with a null reference.
        For Each n In mdXMLSecuencial.Item("configuration").Item("Usuario")
            If n.Name = "add" Then

                ' An add node without a key attribute makes GetNamedItem return Nothing, and
                ' reading .Value then throws.
                If n.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If n.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If n.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    Me.TopLeftColor.Color = Color.FromName(n.Attributes.GetNamedItem("value").Value.ToString)
                End If

                If n.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    Me.BottomRightColor.Color = Color.FromName(n.Attributes.GetNamedItem("value").Value.ToString)
                End If

            End If
        Next

    End Sub
    ''' <summary>
    ''' Mirrors Configuraciones but writes instead of reads: only entries already present are
    ''' updated, no new add nodes are created, and the whole document is saved back to the same
    ''' path.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        Dim asm As System.Reflection.Assembly = _
        System.Reflection.Assembly.GetExecutingAssembly()
        Dim s As String = asm.Location
        Dim des As String = s
        des = System.IO.Path.GetDirectoryName(s)
        Dim f As New System.IO.FileInfo(des & "\" & "ElriVo.xml")

        Dim mdXMLSecuencial As New System.Xml.XmlDocument
        mdXMLSecuencial.Load(f.FullName)
        Dim n As System.Xml.XmlNode
        For Each n In mdXMLSecuencial.Item("configuration").Item("Usuario")
            If n.Name = "add" Then

                If n.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Any state other than Maximized, including Minimized, is stored as "0", which
                    ' Configuraciones restores as Normal.
                    If Me.WindowState = FormWindowState.Maximized Then
                        n.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        n.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If n.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    n.Attributes.GetNamedItem("value").Value = Color1
                End If

                If n.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    n.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        mdXMLSecuencial.Save(f.FullName)


    End Sub
    ''' <summary>
    ''' Character code 27 is Esc; Texto attaches this to the form's KeyPress so Esc closes the
    ''' window.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Fecha2 is refilled with today's date, so PasarFormatoFecha still has a date when Fecha1 is
    ''' blank. Campo_clave_tablas is zeroed so an old lookup result is not taken for a new pick.
    ''' </summary>
    Private Sub Limpiar()

        TextBox1.Text = ""
        Label6.Text = ""
        TextBox2.Text = ""
        Label3.Text = ""
        Fecha1.ResetText()
        Fecha2.ResetText()
        Fecha1.Text = ""
        Fecha2.Text = Now.ToShortDateString
        Campo_clave_tablas = 0
        TextBox1.Focus()

    End Sub
    Private Sub Texto()

        Label1.Text = "Desde Sucursal: *"
        Label2.Text = "Hasta Sucursal: *"
        Label4.Text = "Desde Fecha Movimiento: "
        Label5.Text = "Hasta Fecha Movimiento: "


        cmdMostrar.Text = "&Exportar"
        cmdLimpiar.Text = "Li&mpiar"
        Tool1.SetToolTip(cmdMostrar, "Exporta el archivo en el EXCEL")
        Tool1.SetToolTip(cmdLimpiar, "Limpia la pantalla")
        AddHandler KeyPress, AddressOf Salir

    End Sub
    ''' <summary>
    ''' Order matters: captions and handlers come first, saved settings next, and Limpiar last so
    ''' the form opens with empty fields and focus on TextBox1.
    ''' </summary>
    Private Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Texto()
        AsignarEventos(Me)
        Configuraciones()
        Limpiar()
    End Sub
    ''' <summary>
    ''' Only the folder is checked here; cmdMostrar is enabled by Button1_Click after rows load and
    ''' disabled again after a successful export.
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
    ''' Any character not in StringCadena becomes 0 and is swallowed. Because the filter runs first,
    ''' '*' (42) opens the branch lookup only if StringCadena contains '*'. Enter (13) moves focus
    ''' to TextBox2.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else

            If KeyAscii = 13 Then
                TextBox2.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            ' Buscar_Tabla reports its choice through the shared Campo_*_tablas values; a nonzero
            ' key means a row was picked, and the key goes to Tag, the number to Text and the
            ' description to Label6.
            Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then

                TextBox1.Tag = Campo_clave_tablas
                TextBox1.Text = Campo_numero_tablas
                Label6.Text = Campo_descripcion_tablas

            End If
            ' The '*' itself is always swallowed so it never lands in the box.
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If


    End Sub
    ''' <summary>
    ''' Same filter and branch lookup as TextBox1, writing to TextBox2, Label3 and TextBox2.Tag;
    ''' Enter moves on to Fecha1.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha1.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then

                TextBox2.Tag = Campo_clave_tablas
                TextBox2.Text = Campo_numero_tablas
                Label3.Text = Campo_descripcion_tablas

            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If


    End Sub
    ''' <summary>
    ''' Same character filter as the branch boxes, but '*' opens the MONEDA lookup and the result is
    ''' not copied into any control.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then

            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' Filters like the other boxes and sends Enter to cmdMostrar.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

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
    ''' No StringCadena filter and e.Handled is never set, so every key, '*' included, still reaches
    ''' the date control; '*' also shows the control's Mensaje text.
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
    ''' <summary>
    ''' Enter here focuses Button1, so the keyboard path through the fields ends at the load button.
    ''' </summary>
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress


        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then

                Button1.Focus()

            End If


        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' The Up and Down handlers form one ring: TextBox1, TextBox2, Fecha1, Fecha2, then back to
    ''' TextBox1, with Up walking it backwards.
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
    ''' descripcion_rango takes the box, its label, the SUCURSAL column names and EmpCodigo, and
    ''' returns the text Mensaje shows.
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
    ''' <summary>
    ''' A blank end date is refilled with today, keeping the end of the range and
    ''' PasarFormatoFecha's fallback filled.
    ''' </summary>
    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated

        Mensaje(Fecha2.Mensaje, Nothing)
        If Fecha2.FechaCadena = "" Then
            Fecha2.Text = Now.ToShortDateString
        End If

    End Sub
    ''' <summary>
    ''' A blank bound on either side skips that range's check, so only two filled bounds can fail.
    ''' Numeric branch values are compared as Long, so from 9 to 10 passes; as strings "10" sorts
    ''' before "9" and would be rejected.
    ''' </summary>
    Public Function Validaciones() As Boolean

        'Validacion para el Rango de Sucursal
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            If IsNumeric(TextBox1.Text.Trim) And IsNumeric(TextBox2.Text.Trim) Then
                If CLng(TextBox2.Text) < CLng(TextBox1.Text) Then
                    Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....", Nothing)
                    TextBox2.Focus()
                    Return False
                End If
            Else
                ' With either value non-numeric the comparison is on the strings, character by
                ' character.
                If TextBox2.Text < TextBox1.Text Then
                    Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....", Nothing)
                    TextBox2.Focus()
                    Return False
                End If
            End If

        End If
        'VALIDACION PARA EL RANGO DE FECHA DE DOCUMENTO
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            ' FechaDate is compared only when both FechaCadena values are non-empty, so a
            ' half-filled range always passes.
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Mensaje("La fecha debe ser mayor", Nothing)
                Fecha2.Focus()
                Return False

            End If
        End If


        Return True
    End Function
    ''' <summary>
    ''' Builds a SQL filter on aliases S and PC, doubling single quotes in the branch text. With
    ''' both branches filled the fragment starts with the branch test, and every other added part
    ''' starts with AND. Example: branches 3 and 7, no dates, gives "S.NUMSUCURSAL &gt;= '3' AND
    ''' S.NUMSUCURSAL &lt;= '7' ".
    ''' </summary>
    Public Function ArmarCondicion()

        condicion = ""


        'VALIDACION PARA EL RANGO DE SUCURSAL
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            condicion = condicion & "S.NUMSUCURSAL >= '" & TextBox1.Text.Replace("'", "''") & "' AND S.NUMSUCURSAL <= '" & TextBox2.Text.Replace("'", "''") & "' "
        End If

        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length = 0 Then
            condicion = condicion & "AND  S.NUMSUCURSAL >= '" & TextBox1.Text.Replace("'", "''") & "'"
        End If

        If TextBox1.Text.Length = 0 And TextBox2.Text.Length <> 0 Then
            condicion = condicion & "AND  S.NUMSUCURSAL <= '" & TextBox2.Text.Replace("'", "''") & "' "
        End If


        'VALIDACION PARA EL RANGO DE FECHA DE MOVIMIENTO
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            ' Times 00:00:00 and 23:59:59 make both bounds inclusive of whole days, so an entry
            ' anywhere in the end day still matches.
            condicion = condicion & "AND CAST(PC.FECHAINGRESO AS DATETIME)  >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) AND CAST(PC.FECHAINGRESO AS DATETIME) <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then

            condicion = condicion & "AND CAST(PC.FECHAINGRESO AS DATETIME) >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then

            condicion = condicion & "AND CAST(PC.FECHAINGRESO AS DATETIME) <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If


        Return condicion
    End Function
    Private Function PasarFormatoFecha()

        Dim cadena As String
        ' A blank start date takes the end date, which Limpiar and Fecha2_Validated keep filled.
        ' The result is month then year ("dd/mm/yyyy" gives "mmyyyy").
        cadena = Fecha1.FechaCadena
        If cadena = "" Then cadena = Fecha2.FechaCadena
        ' Reads zero-based characters 3-4 and 6-9, so the date text must be at least ten
        ' characters in day/month/year order. A shorter text throws here, and since Exportar calls
        ' this before its Try, that exception is not caught there.
        cadena = cadena.Substring(3, 2) & cadena.Substring(6, 4)
        Return cadena
    End Function

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub
    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub Label8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label8.Click

    End Sub
    ''' <summary>
    ''' Runs Validaciones first, and a failure leaves dt and the export button untouched.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Validaciones() = False Then Exit Sub
        DataGrid1 = New DataGrid
        DataGrid1.DataSource = Nothing
        ' The old rows are cleared before dt is replaced by the table Actualizaciones returns.
        dt.Rows.Clear()
        Cursor = Cursors.WaitCursor

        ' The raw text of both date controls is passed, trimmed, with no conversion.
        dt = Equifax.Actualizaciones(Fecha1.Text.Trim, Fecha2.Text.Trim)
        Cursor = Cursors.Default
        Try
            ' An empty result shows a message and exits before cmdMostrar is enabled, so nothing
            ' is exported.
            If dt.Rows.Count = 0 Then Mensaje("No hay Movimientos para exportar en el rango de Fecha ingresada", Nothing) : TextBox1.Focus() : Exit Sub
            DataGrid1.DataSource = dt
            cmdMostrar.Enabled = True
            Mensaje("Se ha cargado " & dt.Rows.Count & " registro(s) para exportar", Nothing)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        BuscarDireccion()
    End Sub
    ''' <summary>
    ''' Only OK copies the chosen path; Cancel leaves TextBox3 as it was.
    ''' </summary>
    Private Sub BuscarDireccion()
        dlExportar = New FolderBrowserDialog
        dlExportar.Description = "Exportar a: "
        dlExportar.RootFolder = Environment.SpecialFolder.MyComputer
        dlExportar.ShowNewFolderButton = True
        If dlExportar.ShowDialog = DialogResult.OK Then
            TextBox3.Text = dlExportar.SelectedPath
        End If
        If TextBox3.Text Is Nothing Then
            Mensaje("No ha Seleccionado directorio para exportar", Nothing)
        Else

        End If

    End Sub

    ''' <summary>
    ''' The file name is the folder, a backslash unless the folder already ends in one, the fixed
    ''' prefix, PasarFormatoFecha's month-year and ".xlsx".
    ''' </summary>
    Private Sub Exportar()

        If Microsoft.VisualBasic.Right(TextBox3.Text.Trim, 1) = "\" Then
            Direccion = TextBox3.Text.Trim & "6354_ACTUALIZACION_" & PasarFormatoFecha() & ".xlsx"
        Else
            Direccion = TextBox3.Text.Trim & "\6354_ACTUALIZACION_" & PasarFormatoFecha() & ".xlsx"
        End If
        Try

            Dim app As New Microsoft.Office.Interop.Excel.ApplicationClass
            Dim libro As Microsoft.Office.Interop.Excel.Workbook = app.Workbooks.Add()
            Dim hoja As Microsoft.Office.Interop.Excel.Worksheet = libro.ActiveSheet
            Dim columnas As Integer = 0
            Dim filas As Integer = 0


            ' Row 1 takes the column names; data row n goes to sheet row n+1. With 2 columns and 3
            ' rows, A1:B1 hold headers and A2:B4 hold data.
            For Each col As DataColumn In dt.Columns
                columnas += 1
                app.Cells(1, columnas) = col.ColumnName
            Next

            For Each row As DataRow In dt.Rows
                filas += 1
                columnas = 0
                For Each col As DataColumn In dt.Columns

                    columnas += 1
                    ' Each cell is a separate Excel call, so the time grows with rows times
                    ' columns.
                    app.Cells(filas + 1, columnas) = row(col.ColumnName)

                Next
            Next
            hoja.Columns.AutoFit()

            Dim path As String = Direccion


            Dim okWriteable As Boolean = False
            Try
                ' OpenWrite creates the file when absent, so this probe can leave an empty file; a
                ' failure here is caught and does not stop the export.
                Dim Utilities As System.IO.FileStream = System.IO.File.OpenWrite(path)
                Utilities.Close()
            Catch merror As Exception
                okWriteable = False
            End Try

            ' Removing any file at the path, including one the probe just made, lets SaveAs write
            ' a new file at that name.
            If IO.File.Exists(path) Then
                IO.File.Delete(path)
            End If

            ' After saving, the file is opened again in the same Excel instance and the window is
            ' shown, leaving the workbook open for the user.
            libro.SaveAs(path)
            app.Workbooks.Open(path)
            app.Visible = True


            'Labels
            Label3.Text = "0"




            Label3.Visible = True

            'Pongo en el contador las filas de la tabla
            Cont = filas

            Me.DataGrid1.DataSource = dt

            Me.Cursor = Cursors.WaitCursor

            Try


                Me.Cursor = Cursors.Default

                Label3.Visible = False

                ' Cont equals filas, one per row written, so the message follows the row count:
                ' more than one row reports the total, otherwise the singular message.
                If dt.Rows.Count > 1 Then
                    If Cont = dt.Rows.Count Then
                        Mensaje("Se han exportado los " & dt.Rows.Count & " Registros cargados ", Nothing)
                    ElseIf Cont < dt.Rows.Count Then
                        Mensaje("Se ha exportado solamente  " & Cont & " de los " & dt.Rows.Count & " registros cargados ", Nothing)
                    End If
                Else
                    Mensaje("Se ha exportado el registro cargado", Nothing)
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
    ''' Cuts Now.ToShortDateString at fixed positions, so it expects a day/month/year short date
    ''' with a four-digit year. It returns year then month, the reverse of PasarFormatoFecha's
    ''' order.
    ''' </summary>
    Public Function FechaExportacion()
        Dim dia As String
        Dim fin As String
        Dim mes As String
        Dim anio As String
        Dim fecha As String

        dia = Mid(Now.ToShortDateString, 1, 2)
        mes = Mid(Now.ToShortDateString, 4, 2)
        anio = Mid(Now.ToShortDateString, 7)
        fin = anio & mes
        fecha = fin
        Return fecha
    End Function

    Private Sub Fecha2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha2.TextChanged

    End Sub

    Private Sub Button1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Button1.KeyPress

    End Sub
    Private Sub Label7_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
End Class
End Namespace
