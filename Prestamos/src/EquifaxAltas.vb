' Collects a range of branch numbers and a range of entry dates, loads newly opened loan records
' through Equifax.Altas, and writes them to an Excel workbook in a folder the user picks. _Load
' runs Texto, AsignarEventos, Configuraciones and Limpiar in that order. Button1_Click validates
' the ranges and fills the shared table dt, which also enables the export button. cmdMostrar_Click
' requires a folder in TextBox3, which Button2 fills through a folder dialog, and then calls
' Exportar, which reads the same dt. _Closing writes the window state and the colour names back to
' the XML file that Configuraciones read.
Imports BD.ABD
Imports System.Data.SqlClient
Imports Funcion.Funcion
Imports SentEquifax1.Equifax
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports System.IO

Namespace Prestamos
''' <summary>
''' Loads loans opened in a date range through Equifax.Altas and exports them to an Excel workbook
''' in the chosen folder; window state and title colours persist in ElriVo.xml.
''' </summary>
Public Class EquifaxAltas
    Dim i, tipo As Integer
    Dim condicion, orden As String
    Dim canDecimales As Int64
    ''' <summary>
    ''' Colour names captured by ColorChanged. _Closing writes whatever these hold at close time
    ''' into the Color1 and Color2 keys.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String
    Friend WithEvents dlExportar As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Dim Direccion As String
    Dim sentFuncion As New Funcion.Funcion
    Dim Equifax As SentEquifax1.Equifax = New SentEquifax1.Equifax
    ''' <summary>
    ''' Shared between Button1_Click, which replaces it with the Equifax.Altas result, and Exportar,
    ''' which reads it. The export therefore always uses the most recent load.
    ''' </summary>
    Dim dt As New System.Data.DataTable
    Dim ser As New BD.ABD
    Dim sql As String
    Dim cmd As SqlCommand

    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter
    Dim cnn As SqlConnection
    Dim Cont As Int64

    Dim objApp As Microsoft.Office.Interop.Excel.Application
    Dim objBook As Microsoft.Office.Interop.Excel._Workbook

    ''' <summary>
    ''' Refreshes the form first so the title gradient repaints. It then stores each picker's colour
    ''' by name, which is the form that Configuraciones reads back with Color.FromName.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml from the folder of the running assembly. Under configuration/Usuario, the
    ''' add element keyed by the form name sets the window state ("1" maximized, anything else
    ''' normal), and keys suffixed Color1 and Color2 hold colour names, e.g. "EquifaxAltasColor1".
    ''' The file must exist and each add element needs key and value attributes, or this throws
    ''' during Load.
    ''' </summary>
    Private Sub Configuraciones()
        'Colores de Título

        Dim MiEnsamblado As System.Reflection.Assembly
        MiEnsamblado = System.Reflection.Assembly.GetExecutingAssembly()
        Dim sPath As String
        sPath = MiEnsamblado.Location
        Dim fInfo As IO.FileInfo
        sPath = IO.Path.GetDirectoryName(sPath)
        fInfo = New IO.FileInfo(sPath & "\" & "ElriVo.xml")
        Dim doc As New System.Xml.XmlDocument
        doc.Load(fInfo.FullName)

        Dim nodoHijo As Xml.XmlNode
        ' Walks every child of configuration/Usuario. The name check skips anything that is not an
        ' add element, such as comment nodes, before its attributes are read.
        For Each nodoHijo In doc.Item("configuration").Item("Usuario")
            If nodoHijo.Name = "add" Then
                ' The window-state key must equal the form name exactly. The colour keys below are
                ' the same name with a suffix, so one element can match at most one of the three
                ' tests.
                If nodoHijo.Attributes.GetNamedItem("key").Value = Me.Name.ToString() Then

                    If nodoHijo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                'Color de Titulo y Pié
                If nodoHijo.Attributes.GetNamedItem("key").Value = Me.Name.ToString() & "Color1" Then
                    TopLeftColor.Color = Color.FromName(nodoHijo.Attributes.GetNamedItem("value").Value.ToString())
                End If
                If nodoHijo.Attributes.GetNamedItem("key").Value = Me.Name.ToString() & "Color2" Then
                    BottomRightColor.Color = Color.FromName(nodoHijo.Attributes.GetNamedItem("value").Value.ToString())
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Writes back only keys already present in ElriVo.xml; missing keys are never added, so those
    ''' settings are not kept.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        'Aquí se guardan las configuraciones regionales
        Dim MiEnsamblado As System.Reflection.Assembly
        MiEnsamblado = System.Reflection.Assembly.GetExecutingAssembly()
        Dim sPath As String
        sPath = MiEnsamblado.Location
        Dim fInfo As IO.FileInfo
        sPath = IO.Path.GetDirectoryName(sPath)
        fInfo = New IO.FileInfo(sPath & "\" & "ElriVo.xml")
        Dim doc As New System.Xml.XmlDocument
        doc.Load(fInfo.FullName)

        Dim nodoHijo As Xml.XmlNode
        For Each nodoHijo In doc.Item("configuration").Item("Usuario")
            If nodoHijo.Name = "add" Then
                If nodoHijo.Attributes.GetNamedItem("key").Value = Me.Name.ToString() Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        nodoHijo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodoHijo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                'Color de Titulo y Pié
                If nodoHijo.Attributes.GetNamedItem("key").Value = Me.Name.ToString() & "Color1" Then
                    nodoHijo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If nodoHijo.Attributes.GetNamedItem("key").Value = Me.Name.ToString() & "Color2" Then
                    nodoHijo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' Saves over the same file beside the assembly, so closing the form needs write access to
        ' that folder.
        doc.Save(fInfo.FullName)

    End Sub

    ''' <summary>
    ''' Attached by Texto through AddHandler rather than a Handles clause. Pressing Escape anywhere
    ''' this event reaches closes the form, which then runs _Closing.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = CShort(Keys.Escape) Then Me.Close()
    End Sub

    ''' <summary>
    ''' Resets the inputs to their defaults: both branch boxes blank, dates from 01/01/2017 to
    ''' today. It also zeroes MdBuscador.Campo_clave_tablas, the value the lookup handlers test
    ''' after Buscar_Tabla.
    ''' </summary>
    Private Sub Limpiar()
        TextBox1.Text = ""
        Label6.Text = ""
        TextBox2.Text = ""
        Label3.Text = ""

        Fecha1.ResetText()
        Fecha2.ResetText()
        ' The date is given as day/month/year text, the layout PasarFormatoFecha slices by
        ' position.
        Fecha1.Text = "01/01/2017"
        Fecha2.Text = Now.ToShortDateString()
        MdBuscador.Campo_clave_tablas = 0

        TextBox1.Focus()
    End Sub

    Private Sub Texto()
        'Descripción: Cargamos los Textos
        Label1.Text = "Desde Sucursal: *"
        Label2.Text = "Hasta Sucursal: *"
        Label4.Text = "Desde Fecha Ingreso: "
        Label5.Text = "Hasta Fecha Ingreso: "
        cmdMostrar.Text = "&Exportar"
        cmdLimpiar.Text = "Li&mpiar"
        'Tootips
        'Descripción: Son los mensajes que aparecen al poner el indicador encima de los botones
        Tool1.SetToolTip(cmdMostrar, "Exporta el archivo en el TXT")
        Tool1.SetToolTip(cmdLimpiar, "Limpia la pantalla")
        ' Texto runs once per load. Calling it again would attach Salir a second time.
        AddHandler Me.KeyPress, AddressOf Salir
    End Sub

    ''' <summary>
    ''' Limpiar runs last so the defaults override any earlier state and focus ends on TextBox1.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Texto()
        AsignarEventos(Me)
        Configuraciones()
        Limpiar()

    End Sub

    ''' <summary>
    ''' Only the folder is checked here. Data availability is controlled by cmdMostrar.Enabled,
    ''' which Button1_Click sets after a non-empty load and Exportar clears after exporting.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click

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

    ''' <summary>
    ''' Any character missing from StringCadena is zeroed and swallowed through e.Handled. Enter
    ''' moves on to TextBox2. Because the filter runs first, the asterisk lookup below only works if
    ''' StringCadena contains an asterisk.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else

            If KeyAscii = CShort(Keys.Enter) Then TextBox2.Focus()

        End If
        ' 42 is the asterisk. It opens the SUCURSAL lookup and is always swallowed, so it never
        ' reaches the text.
        If KeyAscii = 42 Then  'Busqueda
            Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
            ' A nonzero key means a row was picked. Tag keeps that key, the box shows the branch
            ' number, and Label6 shows the description.
            If Campo_clave_tablas <> 0 Then
                TextBox1.Tag = Campo_clave_tablas
                TextBox1.Text = Campo_numero_tablas
                Label6.Text = Campo_descripcion_tablas
            End If
            KeyAscii = 0
        End If

        If KeyAscii = 0 Then e.Handled = True

    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = CShort(Keys.Enter) Then Fecha1.Focus()

        End If
        If KeyAscii = 42 Then  'Busqueda
            Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox2.Tag = Campo_clave_tablas
                TextBox2.Text = Campo_numero_tablas
                Label3.Text = Campo_descripcion_tablas
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Uses the same StringCadena filter as the branch boxes. An asterisk opens the MONEDA lookup
    ''' and is then swallowed.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
        End If
        If KeyAscii = 42 Then  'Busqueda
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then

            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True

    End Sub

    Private Sub TxtMoneda1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else

            If KeyAscii = CShort(Keys.Enter) Then cmdMostrar.Focus()

        End If

        If KeyAscii = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' No character filter is applied here. An asterisk shows the date control's own Mensaje text
    ''' instead of starting a lookup.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = CShort(Keys.Enter) Then Fecha2.Focus()
        If KeyAscii = 42 Then Mensaje(Fecha1.Mensaje, Nothing)

    End Sub

    ''' <summary>
    ''' Enter from the end date moves focus to Button1, the load button, so the normal keyboard path
    ''' ends there.
    ''' </summary>
    Private Sub Fecha2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = CShort(Keys.Enter) Then Button1.Focus()

        End If
        If KeyAscii = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Arrow keys cycle through TextBox1, TextBox2, Fecha1 and Fecha2 and wrap at both ends.
    ''' Setting e.Handled stops the control's own arrow handling, such as moving the caret or
    ''' changing the date.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown

        Select Case e.KeyCode

            Case Keys.Up
                Fecha2.Focus()
                e.Handled = True

            Case Keys.Down
                TextBox2.Focus()
                e.Handled = True

        End Select

    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown

        Select Case e.KeyCode

            Case Keys.Up
                TextBox1.Focus()
                e.Handled = True

            Case Keys.Down
                Fecha1.Focus()
                e.Handled = True

        End Select

    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        Select Case e.KeyCode

            Case Keys.Up
                Fecha2.Focus()
                e.Handled = True
            Case Keys.Down

        End Select
    End Sub

    Private Sub TxtMoneda1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        Select Case e.KeyCode

            Case Keys.Up

            Case Keys.Down
                TextBox1.Focus()
                e.Handled = True

        End Select

    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown

        Select Case e.KeyCode

            Case Keys.Up

                TextBox2.Focus()

                e.Handled = True

            Case Keys.Down

                Fecha2.Focus()
                e.Handled = True

        End Select

    End Sub

    Private Sub Fecha2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown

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
    ''' descripcion_rango is given the box, its label and the SUCURSAL columns, and whatever it
    ''' returns is shown through Mensaje.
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
        ' A blank end date is refilled with today. This keeps the fallback in PasarFormatoFecha
        ' supplied with a date to slice.
        If Fecha2.FechaCadena = "" Then Fecha2.Text = Now.ToShortDateString
    End Sub

    ''' <summary>
    ''' Returns True unless a filled pair is reversed. If either branch box is empty, the branch
    ''' check is skipped. Two numeric values compare as Long, so "9" to "10" passes. Otherwise they
    ''' compare as text, where "10" sorts before "9". Dates compare only when both are filled.
    ''' </summary>
    Function Validaciones() As Boolean

        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            'Valida los campos de los rangos
            If IsNumeric(TextBox1.Text.Trim) And IsNumeric(TextBox2.Text.Trim) Then

                If CLng(TextBox2.Text) < CLng(TextBox1.Text) Then
                    Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....", Nothing)
                    TextBox2.Focus()
                    Validaciones = False
                    Exit Function
                End If

            Else
                If TextBox2.Text < TextBox1.Text Then
                    Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....", Nothing)
                    TextBox2.Focus()
                    Validaciones = False
                    Exit Function
                End If


            End If
        End If

        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            'Valida si la fecha es váida

            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Mensaje("La fecha debe ser mayor", Nothing)
                Fecha2.Focus()
                Validaciones = False
                Exit Function
            End If

        End If

        Validaciones = True

    End Function

    ''' <summary>
    ''' Builds an SQL condition on S.NUMSUCURSAL and PC.FECHAINGRESO. For branches "1" to "5" it
    ''' yields "S.NUMSUCURSAL &gt;= '1' AND S.NUMSUCURSAL &lt;= '5' ". Every other fragment begins
    ''' with AND, so the result is meant to follow an existing clause.
    ''' </summary>
    Function ArmarCondicion()

        condicion = ""

        ' Doubling single quotes keeps a typed value such as O'Neil inside its SQL string literal.
        Dim desde As String = Replace(TextBox1.Text, "'", "''")
        Dim hasta As String = Replace(TextBox2.Text, "'", "''")

        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            condicion = condicion & "S.NUMSUCURSAL >= '" & desde & "' AND S.NUMSUCURSAL <= '" & hasta & "' "
        End If
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length = 0 Then
            condicion = condicion & "AND  S.NUMSUCURSAL >= '" & desde & "'"
        End If

        If TextBox1.Text.Length = 0 And TextBox2.Text.Length <> 0 Then
            condicion = condicion & "AND  S.NUMSUCURSAL <= '" & hasta & "' "
        End If


        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            'Hay fechas en las dos cajas

            condicion = condicion & "AND CAST(PC.FECHAINGRESO AS DATETIME)  >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) AND CAST(PC.FECHAINGRESO AS DATETIME) <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "

        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            'Esta lleno la caja de fecha_ini
            condicion = condicion & "AND CAST(PC.FECHAINGRESO AS DATETIME) >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) "

        End If
        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            'Esta lleno la caja fecha_fin
            condicion = condicion & "AND CAST(PC.FECHAINGRESO AS DATETIME) <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "

        End If

        Return condicion

    End Function

    ''' <summary>
    ''' Takes month and year by position from Fecha1's date as dd/MM/yyyy; "15/12/2004" gives
    ''' "122004". A blank start date takes the end date, which Limpiar and Fecha2_Validated keep
    ''' filled.
    ''' </summary>
    Private Function PasarFormatoFecha()

        Dim FechaTemp As String = Fecha1.FechaCadena
        If FechaTemp = "" Then FechaTemp = Fecha2.FechaCadena
        'FormatoEntrada  15/12/2004
        'FormatoSalida   122004
        Dim Fecha As String
        ' Characters 3-4 give the month and 6-9 the year. A string shorter than ten characters
        ' throws ArgumentOutOfRangeException.
        Fecha = (FechaTemp.Substring(3, 2) + FechaTemp.Substring(6, 4))    'mmyyyy
        Return Fecha

    End Function

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Label8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label8.Click

    End Sub

    ''' <summary>
    ''' Only the two date texts reach Equifax.Altas. The branch boxes take part only through
    ''' Validaciones. A zero-row result returns focus to TextBox1 without enabling export.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Validaciones() = True Then
            DataGrid1 = New DataGrid
            DataGrid1.DataSource = Nothing
            dt.Rows.Clear()
            Cursor = Cursors.WaitCursor
            ' The wait cursor surrounds only this call, and Cursor is restored before the row
            ' count is checked.
            dt = Equifax.Altas(Fecha1.Text.Trim, Fecha2.Text.Trim)
            Cursor = Cursors.Default
            Try
                If dt.Rows.Count = 0 Then
                    Mensaje("No hay Clientes para exportar en el rango de Fecha ingresada", Nothing)
                    TextBox1.Focus()
                    Exit Sub
                Else
                    DataGrid1.DataSource = dt
                    cmdMostrar.Enabled = True
                    Mensaje("Se ha cargado " & dt.Rows.Count & " registro(s) para exportar", Nothing)
                End If
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        End If


    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        BuscarDireccion()
    End Sub

    Private Sub BuscarDireccion()

        ' A new dialog is built on each call. If the user cancels, TextBox3 keeps its previous
        ' text.
        dlExportar = New FolderBrowserDialog
        dlExportar.Description = "Exportar a: "
        dlExportar.RootFolder = Environment.SpecialFolder.MyComputer
        dlExportar.ShowNewFolderButton = True
        If dlExportar.ShowDialog = DialogResult.OK Then       'Se selecciono una dirección válida
            TextBox3.Text = dlExportar.SelectedPath
        End If
        If TextBox3.Text Is Nothing Then
            Mensaje("No ha Seleccionado directorio para exportar", Nothing)
            Exit Sub
        Else

        End If

    End Sub


    ''' <summary>
    ''' The file name combines a fixed prefix with month and year from PasarFormatoFecha. A folder
    ''' C:\Out and start date 01/01/2017 give C:\Out\6354_ALTA_012017.xlsx. The slash test avoids
    ''' doubling the separator when the folder already ends in one.
    ''' </summary>
    Private Sub Exportar()

        If Microsoft.VisualBasic.Right(TextBox3.Text.Trim, 1) = "\" Then
            Direccion = TextBox3.Text.Trim & "6354_ALTA_" & PasarFormatoFecha() & ".xlsx"
        Else
            Direccion = TextBox3.Text.Trim & "\" & "6354_ALTA_" & PasarFormatoFecha() & ".xlsx"
        End If
        Try
            Dim oExcel As Microsoft.Office.Interop.Excel.ApplicationClass = New Microsoft.Office.Interop.Excel.ApplicationClass
            Dim oBooks As Microsoft.Office.Interop.Excel.Workbook = oExcel.Workbooks.Add
            Dim oSheet As Microsoft.Office.Interop.Excel.Worksheet = oBooks.ActiveSheet

            'Capturando registros
            Dim column As DataColumn
            Dim row As DataRow
            Dim col = 0
            Dim rows = 0
            ' Excel cells are 1-based. Row 1 holds the column names and data starts at row 2, so
            ' three records fill rows 2 to 4.
            For Each column In dt.Columns
                col = col + 1
                oExcel.Cells(1, col) = column.ColumnName
            Next
            For Each row In dt.Rows
                rows = rows + 1
                col = 0
                For Each column In dt.Columns
                    col = col + 1
                    ' Every cell is set through its own interop call on the application's active
                    ' sheet, so export time grows with rows times columns.
                    oExcel.Cells(rows + 1, col) = row.Item(column.ColumnName)
                Next
            Next

            'Formateando columnas
            oSheet.Columns.AutoFit()

            'Guardar libro
            Dim ArchivoA As String = Direccion
            Dim Flag As Boolean = False
            Try
                Dim file As FileStream = System.IO.File.OpenWrite(ArchivoA)
                file.Close()
            Catch ex As Exception
                Flag = False
            End Try
            ' The existing file is deleted first, because SaveAs onto an existing path would
            ' otherwise make Excel ask about overwriting.
            If File.Exists(ArchivoA) Then File.Delete(ArchivoA)
            oBooks.SaveAs(ArchivoA)
            ' The saved file is reopened in the same Excel instance, which is then made visible
            ' and left running for the user.
            oExcel.Workbooks.Open(ArchivoA)

            oExcel.Visible = True
            Label3.Text = "0"
            Label3.Visible = True
            ' Cont is the number of rows written by the loop above. For three loaded rows it is 3,
            ' which equals dt.Rows.Count and selects the first message below.
            Cont = rows

            DataGrid1.DataSource = dt
            Cursor = Cursors.WaitCursor
            Try
                Cursor = Cursors.Default
                Label3.Visible = False
                ' Tables with more than one row get the count message. A single row gets the
                ' singular wording.
                If dt.Rows.Count > 1 Then
                    If Cont = dt.Rows.Count Then
                        Mensaje("Se han exportado los " & dt.Rows.Count & " Registros cargados ", Nothing)
                    ElseIf Cont < dt.Rows.Count Then
                        Mensaje("Se ha exportado solamente  " & Cont & " de los " & dt.Rows.Count & " registros cargados ", Nothing)
                    End If
                Else
                    Mensaje("Se ha exportado el registro cargado", Nothing)
                End If
                cmdMostrar.Enabled = False
                cmdLimpiar.Enabled = True


            Catch err As Exception
                MsgBox("Error.." & vbCr & "Ha ocurrido un error durante la exportación...", MsgBoxStyle.Critical, "Exportar")
                MsgBox(err.ToString & " " & Cont.ToString)
                FileClose(1)
                TextBox3.Focus()
                Cursor = Cursors.Default
                Label3.Visible = False

            End Try

        Catch ex As System.Exception
            ' Any failure not caught by the inner block is reported as an invalid export folder.
            ' This includes starting Excel, filling cells or saving.
            MsgBox("Error.." & vbCr & "Dirección de exportación no válida...", MsgBoxStyle.Critical, "Exportar")
            FileClose(1)
            TextBox3.Focus()
            Cursor = Cursors.Default

        End Try

    End Sub

    ''' <summary>
    ''' Builds year followed by month from today's short date by character position. "15/12/2004"
    ''' gives "200412" only when the current culture formats short dates as dd/MM/yyyy.
    ''' </summary>
    Function FechaExportacion()
        Dim Dia, MesInt As String
        Dia = Mid(Now.ToShortDateString, 1, 2)
        MesInt = Mid(Now.ToShortDateString, 4, 2)
        Dim Año, FechaVar As String
        Año = Mid(Now.ToShortDateString, 7)
        FechaVar = Año + MesInt
        Return CStr(FechaVar)
    End Function
    Private Sub Fecha2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha2.TextChanged

    End Sub

    Private Sub Button1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Button1.KeyPress

    End Sub

    Private Sub Label7_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


End Class
End Namespace
