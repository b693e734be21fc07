' Gathers a range of PRESTAMOCLIENTE numbers, a range of CARGO numbers and two dates, then either
' shows the resulting report in a Crystal Reports viewer or exports the same selection to an Excel
' workbook. On load the form sets captions, clears the inputs while reading the last payment date
' from PRESTAMOCONFIGURACION for the current company, and applies the window state and gradient
' colours stored in ElriVo.xml beside the assembly; closing writes those settings back to the same
' file. The Mostrar and Excel buttons both need a starting client number, run ArmarCondicion to
' turn the range into an SQL fragment, set titulo from the checkbox, and hand these with the raw
' box texts to Principal.informe. Each input box has Enter and arrow-key navigation, a '*' lookup
' through Buscar_Tabla whose pick arrives in the Campo_*_tablas values, and a description lookup
' on validation.
Imports System.Xml
Imports System.IO
Imports System.Reflection

Namespace Prestamos
Public Class PlanillaDescuentocaja
    ''' <summary>
    ''' tipo is passed unchanged into both Principal.informe calls; this class-level i is separate
    ''' from the local i in CreaObjetoExcel.
    ''' </summary>
    Dim i, tipo As Integer
    Dim condicionCliente, orden As String
    Dim canDecimales As Long
    Dim Color1, Color2 As String
    ''' <summary>
    ''' Holds the data set from the latest Excel export; each export replaces it before
    ''' CreaObjetoExcel writes it out.
    ''' </summary>
    Dim ds As New DataSet
    ''' <summary>
    ''' titulo and condicionCliente are set when Mostrar or Excel runs, from the current range and
    ''' checkbox.
    ''' </summary>
    Dim titulo As Byte

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    ''' <summary>
    ''' Color1 and Color2 are set only here, and _Closing writes them back whatever they hold. They
    ''' are read back with ColorDesdeNombre, so the stored text is a colour name or the ARGB hex of Color.Name.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
     Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged

        ' Repaints at once so OnPaintBackground redraws the gradient with the newly picked colour.
        Me.Refresh()
        Me.Color1 = Me.TopLeftColor.Color.Name.ToString
        Me.Color2 = Me.BottomRightColor.Color.Name.ToString
    End Sub
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim b As Brush
        Try
            ' ForwardDiagonal blends from TopLeftColor at the top-left corner to BottomRightColor
            ' at the bottom-right across the whole client area. A zero-size client area makes the
            ' brush constructor throw, and the empty Catch then skips painting for that pass.
            b = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.TopLeftColor.Color, Me.BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(b, Me.ClientRectangle)
        Catch
        Finally
            ' b stays Nothing when the constructor threw, so the brush is disposed only when it
            ' was actually created.
            If Not b Is Nothing Then b.Dispose()
        End Try
    End Sub
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) _
Handles MyBase.Resize
        ' The gradient brush is sized to the client area, so the whole background is repainted
        ' after a resize to stretch the gradient to the new size.
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Reads ElriVo.xml from beside the running assembly. Under configuration/Usuario, the add
    ''' entry keyed by the form name holds "1" for maximized. The keys ending in Color1 and Color2
    ''' hold colour names or ARGB hex for the gradient. A missing file, section or attribute raises an
    ''' exception, and Load does not catch it.
    ''' </summary>
    Private Sub Configuraciones()
        Dim Miarchivo As [Assembly]
        Dim InfoArchivo As FileInfo
        Dim strDirectorio As String
        Dim Nodo As XmlNode
        Miarchivo = System.Reflection.Assembly.GetExecutingAssembly()
        ' Location is the assembly's full file path; GetDirectoryName strips the file name so
        ' ElriVo.xml is looked for in that same folder.
        strDirectorio = Miarchivo.Location
        strDirectorio = System.IO.Path.GetDirectoryName(strDirectorio)
        InfoArchivo = New FileInfo(strDirectorio & "\" & "ElriVo.xml")
        Dim doc As New XmlDocument
        ' With no resolver the document loads without fetching any external DTD or entity it
        ' references.
        doc.XmlResolver = Nothing
        doc.Load(InfoArchivo.FullName)
        ' Walks every child of configuration/Usuario; other node kinds such as comments fail the
        ' add test and are skipped.
        For Each Nodo In doc("configuration")("Usuario")
            If Nodo.Name = "add" Then
                Dim strKey As String = Nodo.Attributes.GetNamedItem("key").Value
                ' Keys are matched against the form's Name: for a form named F, entry F gives the
                ' window state and FColor1 and FColor2 the two colours. Any value other than "1"
                ' means a normal window.
                If strKey = Me.Name.ToString Then
                    Dim s As String = Nodo.Attributes.GetNamedItem("value").Value
                    If s = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If strKey = Me.Name.ToString + "Color1" Then
                    Me.TopLeftColor.Color = ColorDesdeNombre(Nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If strKey = Me.Name.ToString + "Color2" Then
                    Me.BottomRightColor.Color = ColorDesdeNombre(Nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Reloads the file from disk instead of reusing what Configuraciones read, updates only the
    ''' entries whose keys match this form, and saves the whole document back. Keys missing from the
    ''' file are not created, so those settings are not stored.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim Miarchivo As [Assembly]
        Dim InfoArchivo As FileInfo
        Dim strDirectorio As String
        Dim Nodo As XmlNode
        Miarchivo = System.Reflection.Assembly.GetExecutingAssembly()
        strDirectorio = Miarchivo.Location
        strDirectorio = System.IO.Path.GetDirectoryName(strDirectorio)
        InfoArchivo = New FileInfo(strDirectorio & "\" & "ElriVo.xml")
        Dim doc As New XmlDocument
        doc.XmlResolver = Nothing
        doc.Load(InfoArchivo.FullName)
        For Each Nodo In doc("configuration")("Usuario")
            If Nodo.Name = "add" Then
                Dim strKey As String = Nodo.Attributes.GetNamedItem("key").Value
                If strKey = Me.Name.ToString Then
                    ' Minimized and normal both store "0", so a form closed while minimized opens
                    ' normal next time.
                    If Me.WindowState = FormWindowState.Maximized Then
                        Nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        Nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If strKey = Me.Name.ToString + "Color1" Then
                    Nodo.Attributes.GetNamedItem("value").Value = Me.Color1
                End If
                If strKey = Me.Name.ToString + "Color2" Then
                    Nodo.Attributes.GetNamedItem("value").Value = Me.Color2
                End If
            End If
        Next
        ' Save rewrites the complete file, keeping the other forms' entries that were loaded with
        ' it.
        doc.Save(InfoArchivo.FullName)
    End Sub
    ''' <summary>
    ''' Closes the form on Escape (character code 27); Texto attaches it to the form's own KeyPress
    ''' event with AddHandler rather than through Handles.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim TeclaPres As Short = Asc(e.KeyChar)
        If TeclaPres = 27 Then
            Me.Close()
        End If
    End Sub
    Private Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox5.Text = ""
        TextBox4.Text = ""
        Label6.Text = ""
        Label7.Text = ""
        Label13.Text = ""
        Label12.Text = ""
        ' Checked by default, so a cleared form asks for the title on every page (titulo 1).
        FlatCheckBox1.Checked = True
        Fecha1.Text = Now.ToShortDateString
        TextBox1.Focus()
        'Obtengo el último de pago configurado
        Fecha3.Text = Principal.funcion.ExecuteScalar(" SELECT " & vbCrLf & " ISNULL(CONVERT(VARCHAR(10), ULTIMOPAGO, 103),'') AS ULTIMOPAGO " & vbCrLf & _
            " FROM PRESTAMOCONFIGURACION " & vbCrLf & _
            " WHERE CODEMPRESA = " & Principal.EmpCodigo & " ")
        ' CONVERT style 103 yields dd/mm/yyyy and ISNULL turns a NULL ULTIMOPAGO into '', so an
        ' unset last payment falls back to today; the box is then locked so the report uses the
        ' configured date.
        If Fecha3.Text = "" Then
            Fecha3.Text = Now.ToShortDateString
        End If
        Fecha3.ReadOnly = True
    End Sub
    Private Sub Texto()
        Label2.Text = "Desde Socio*"
        Label3.Text = "Hasta Socio*"
        FlatCheckBox1.Text = "Título en Todas las Páginas"
        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "&Limpiar"
        Tool1.SetToolTip(Me.cmdMostrar, "Muestra el Informe en Formato de Impresion")
        Tool1.SetToolTip(Me.cmdLimpiar, "Limpia la pantalla")
        AddHandler Me.KeyPress, AddressOf Salir
    End Sub
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) _
Handles MyBase.Load
        ' Texto sets captions and attaches the Escape handler, Limpiar resets the inputs and reads
        ' the last payment date, and only then are the stored window state and colours applied.
        Texto()
        Limpiar()
        Principal.AsignarEventos(Me)
        Configuraciones()
        Label1.Font = New Font("Algerian", 27, FontStyle.Bold)
    End Sub
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        ' Without a starting client number the click does nothing and shows no message.
        If TextBox1.Text <> "" Then
            ArmarCondicion()
            InfPlanillaDescuento()
        End If
    End Sub
    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim TeclaPres As Short = Asc(e.KeyChar)
        ' Enter (13) moves on to the first client box; '*' (42) shows the date control's own
        ' Mensaje text, the same one shown on validation.
        If TeclaPres = 13 Then
            TextBox1.Focus()
        End If
        If TeclaPres = 42 Then
            Principal.Mensaje(Me.Fecha1.Mensaje, Nothing)
        End If
    End Sub
    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles Fecha1.KeyDown
        ''Para saltar hacia atras entre campos
        Select Case e.KeyCode
            ' Up and Down walk a fixed ring of controls: cmdMostrar, Fecha1, TextBox1, TextBox2,
            ' TextBox5, TextBox4, back to cmdMostrar. Setting Handled keeps the arrow from also
            ' acting inside the date control.
            Case Keys.Up
                cmdMostrar.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Principal.Mensaje(Me.Fecha1.Mensaje, Nothing)
    End Sub
    Private Sub ArmarCondicion()
        ' Reset first so a second click does not append a new range after the previous one.
        condicionCliente = ""
        ' armamos una cadena condicional para la consulta sql segun los rangos elegidos
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            ' Val reads the leading number and Str adds a leading space for a positive value, so
            ' boxes holding 12 and 30 yield AND CAST(CL.NUMCLIENTE AS numeric) >=  12 AND
            ' CAST(CL.NUMCLIENTE AS numeric) <=  30, and non-numeric text becomes 0. The fragment
            ' starts with AND, so it only works appended after an existing WHERE predicate.
            ' Casting to numeric puts 9 below 10, which a text comparison would not.
            condicionCliente += "AND CAST(CL.NUMCLIENTE AS numeric) >= " & Str(Val(Me.TextBox1.Text)) & _
                                " AND CAST(CL.NUMCLIENTE AS numeric) <= " & Str(Val(Me.TextBox2.Text)) & _
                                " "
        End If
        ' With only a lower bound, every client number from it upward is taken.
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length = 0 Then
            condicionCliente += "AND CAST(CL.NUMCLIENTE AS numeric) >= " & Str(Val(Me.TextBox1.Text)) & ""
        End If
        If TextBox1.Text.Length = 0 And TextBox2.Text.Length <> 0 Then
            condicionCliente += "AND CAST(CL.NUMCLIENTE AS numeric) <= " & Str(Val(Me.TextBox2.Text)) & " "
        End If
    End Sub
    Private Sub InfPlanillaDescuento()
        If FlatCheckBox1.Checked = True Then
            titulo = 1
        Else
            titulo = 0
        End If
        ' A new viewer and report object are built on every click and stored in Principal.Ver and
        ' Principal.reporte.
        Principal.Ver = New VerInformes
        Principal.reporte = New Reportes.InfPlanillaDescuento
        ' Fecha1 is passed as the control's FechaCadena text while Fecha3 is converted with CDate,
        ' which parses by the current culture. Both the SQL fragment and the raw range texts are
        ' passed, so the report layer receives the range in two forms.
        Principal.reporte.SetDataSource(Principal.informe.infPlanillaDescuento(Fecha1.FechaCadena, CDate(Fecha3.FechaCadena), titulo, condicionCliente, tipo, Me.TextBox1.Text, Me.TextBox2.Text, Me.TextBox5.Text, Me.TextBox4.Text))
        ' The group tree pane is hidden and the viewer opens maximized.
        Principal.Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Principal.Ver.MyCrystalReportViewer1.ReportSource = Principal.reporte
        Principal.Ver.WindowState = FormWindowState.Maximized
        Principal.Ver.Show()
    End Sub
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
    End Sub
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        ' descripcion_rango receives the box, the label to fill, the number column, the table, the
        ' name expression and the company code; whatever it returns is handed to
        ' Principal.Mensaje.
        Principal.Mensaje(Principal.funcion.descripcion_rango(TextBox1, Label7, "NUMCLIENTE", "PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE))", Principal.EmpCodigo), Nothing)
        ' Tag gets the CODCLIENTE for the typed NUMCLIENTE; doubling each apostrophe keeps a typed
        ' quote inside the SQL string literal.
        TextBox1.Tag = Principal.funcion.ExecuteScalar("select isnull(CODCLIENTE, 0) from PRESTAMOCLIENTE where NUMCLIENTE = '" & Replace(TextBox1.Text.Trim, "'", "''") & "'")
    End Sub
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        ''Para saltar hacia atras entre campos
        Select Case e.KeyCode
            Case Keys.Up
                Fecha1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim TeclaPres As Short = Asc(e.KeyChar)
        ' Characters not found in Principal.StringCadena are swallowed by setting TeclaPres to 0,
        ' so Enter and '*' act only if StringCadena contains them.
        If InStr(Principal.StringCadena, Chr(TeclaPres)) = 0 Then
            TeclaPres = 0
        Else
            If TeclaPres = 13 Then
                TextBox2.Focus()
            End If
            If TeclaPres = 42 Then
                ' On a pick, Campo_clave_tablas holds the code, Campo_numero_tablas the number and
                ' Campo_descripcion_tablas the name; a code of 0 means nothing was chosen. The '*'
                ' itself is never typed into the box.
                Buscar_Tabla("PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "CODCLIENTE", "NUMCLIENTE", "Buscar Socios", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox1.Tag = Campo_clave_tablas
                    TextBox1.Text = Campo_numero_tablas
                    Label7.Text = Campo_descripcion_tablas
                End If
                TeclaPres = 0
            End If
        End If
        If TeclaPres = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
    End Sub
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Principal.Mensaje(Principal.funcion.descripcion_rango(TextBox2, Label6, "NUMCLIENTE", "PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE))", Principal.EmpCodigo), Nothing)
        TextBox2.Tag = Principal.funcion.ExecuteScalar("select isnull(CODCLIENTE, 0) from PRESTAMOCLIENTE where NUMCLIENTE = '" & Replace(TextBox2.Text.Trim, "'", "''") & "'")
    End Sub
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim TeclaPres As Short = Asc(e.KeyChar)
        ' Same filtering and search as TextBox1, but Enter moves to the first CARGO box and a pick
        ' fills Label6.
        If InStr(Principal.StringCadena, Chr(TeclaPres)) = 0 Then
            TeclaPres = 0
        Else
            If TeclaPres = 13 Then
                TextBox5.Focus()
            End If
            If TeclaPres = 42 Then
                Buscar_Tabla("PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "CODCLIENTE", "NUMCLIENTE", "Buscar Socios", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox2.Tag = Campo_clave_tablas
                    TextBox2.Text = Campo_numero_tablas
                    Label6.Text = Campo_descripcion_tablas
                End If
                TeclaPres = 0
            End If
        End If
        If TeclaPres = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        ''Para saltar hacia atras entre campos
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox5.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged
    End Sub
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        ''Para saltar hacia atras entre campos
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
            Case Keys.Down
                TextBox4.Focus()
        End Select
    End Sub
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim TeclaPres As Short = Asc(e.KeyChar)
        If TeclaPres = 13 Then
            TextBox4.Focus()
        End If
        If TeclaPres = 42 Then
            ' Searches CARGO and fills the box, its Tag and Label13; a code of "0" means no choice
            ' was made. Unlike the client boxes, no character filter is applied here.
            Buscar_Tabla("CARGO", "DESCARGO", "CODCARGO", "NUMCARGO", "Buscar Cargo", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> "0" Then
                TextBox5.Tag = Campo_clave_tablas
                TextBox5.Text = Campo_numero_tablas
                Label13.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If TeclaPres = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        Principal.Mensaje(Principal.funcion.descripcion_rango(TextBox5, Label13, "NUMCARGO", "CARGO", "DESCARGO", Principal.EmpCodigo), Nothing)
    End Sub
    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged
    End Sub
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        ''Para saltar hacia atras entre campos
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()
            Case Keys.Down
                cmdMostrar.Focus()
        End Select
    End Sub
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim TeclaPres As Short = Asc(e.KeyChar)
        If TeclaPres = 13 Then
            cmdMostrar.Focus()
        End If
        If TeclaPres = 42 Then
            ' Same CARGO search as TextBox5, filling TextBox4 and Label12; Enter in this box jumps
            ' straight to cmdMostrar.
            Buscar_Tabla("CARGO", "DESCARGO", "CODCARGO", "NUMCARGO", "Buscar Socio", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> "0" Then
                TextBox4.Tag = Campo_clave_tablas
                TextBox4.Text = Campo_numero_tablas
                Label12.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If TeclaPres = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        Principal.Mensaje(Principal.funcion.descripcion_rango(TextBox4, Label12, "NUMCARGO", "CARGO", "DESCARGO", Principal.EmpCodigo), Nothing)
    End Sub
    Private Sub cmdExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExcel.Click
        ' Same guard and condition building as cmdMostrar_Click, but titulo is set here because
        ' InfPlanillaDescuento, which sets it for the viewer, is not called on this path.
        If TextBox1.Text <> "" Then
            ArmarCondicion()
            If FlatCheckBox1.Checked = True Then
                titulo = 1
            Else
                titulo = 0
            End If
            InformeExcel()
        End If
    End Sub
    Private Sub InformeExcel()
        Dim filename As String = ""
        ' A cancelled dialog leaves filename empty, which shows the message and skips both the
        ' query and Excel.
        If dlExportar.ShowDialog() = DialogResult.OK Then
            filename = dlExportar.FileName
        End If
        If filename = "" Then
            Principal.Mensaje("No ha Seleccionado directorio para exportar", Nothing)
        Else
            ' Takes the same arguments as the viewer report, but this call returns the data set
            ' itself, which must contain a Detalle table with the columns CreaObjetoExcel reads.
            Me.ds = Principal.informe.infPlanillaDescuentoExcel(Fecha1.FechaCadena, CDate(Fecha3.FechaCadena), titulo, condicionCliente, tipo, Me.TextBox1.Text, Me.TextBox2.Text, Me.TextBox5.Text, Me.TextBox4.Text)
            CreaObjetoExcel(Me.ds, filename)
        End If
    End Sub
    ''' <summary>
    ''' Starts Excel through late-bound CreateObject, writes a heading row and one row per Detalle
    ''' record, then makes Excel visible and saves the workbook to fileName, leaving Excel running
    ''' for the user.
    ''' </summary>
    Public Sub CreaObjetoExcel(ByVal dsEx As DataSet, ByVal fileName As String)
        'Creamos los objetos necesarios
        Dim tabla As New DataTable
        Dim fila As DataRow
        ' This local i shadows the class field i.
        Dim i As Long
        Dim oExcel As Excel.Application
        Dim oLibro As Excel.Workbook
        Dim oHoja As Excel.Worksheet
        'Creamos una instancia de Excel.
        oExcel = CreateObject("Excel.Application")
        'Creamos un libro de trabajo y una hoja
        oLibro = oExcel.Workbooks.Add()
        oHoja = oLibro.Worksheets.Item(1)
        i = 1
        ' Row 1 holds twelve headings; each heading's column number matches the data column
        ' written beneath it.
        oHoja.Cells(i, 1) = "Codigo"
        oHoja.Cells(i, 2) = "Nombre y Apellido"
        oHoja.Cells(i, 3) = "Aporte"
        oHoja.Cells(i, 4) = "P.N"
        oHoja.Cells(i, 5) = "Interes P.N."
        oHoja.Cells(i, 6) = "Seguro P.N."
        oHoja.Cells(i, 7) = "Cuota"
        oHoja.Cells(i, 8) = "P.E."
        oHoja.Cells(i, 9) = "Interes P.E."
        oHoja.Cells(i, 10) = "Seguro P.E."
        oHoja.Cells(i, 11) = "Cuotas"
        oHoja.Cells(i, 12) = "TOTAL"
        Dim j As Long
        Dim Ultimo As Long
        ' Sorting the DefaultView orders the export by campo15, then campo12, then campo7, and
        ' rows are read through the same view so that order holds. Detalle and detalle resolve to
        ' the same table because DataSet lookup ignores case when only one table matches.
        dsEx.Tables("Detalle").DefaultView.Sort = "campo15,campo12,campo7"
        i = 0
        For j = 0 To dsEx.Tables("Detalle").DefaultView.Count - 1
            ' i is raised before writing at i + 1, so record j lands on sheet row j + 2: the first
            ' record (j 0) on row 2 under the headings, the fifth (j 4) on row 6. An empty table
            ' leaves only the heading row.
            i = i + 1
            oHoja.Cells(i + 1, 1) = dsEx.Tables("detalle").DefaultView(j)("Campo2")
            oHoja.Cells(i + 1, 2) = dsEx.Tables("detalle").DefaultView(j)("Campo3")
            oHoja.Cells(i + 1, 3) = dsEx.Tables("detalle").DefaultView(j)("Numero1")
            oHoja.Cells(i + 1, 4) = dsEx.Tables("detalle").DefaultView(j)("Numero8")
            oHoja.Cells(i + 1, 5) = dsEx.Tables("detalle").DefaultView(j)("Numero9")
            oHoja.Cells(i + 1, 6) = dsEx.Tables("detalle").DefaultView(j)("Numero10")
            oHoja.Cells(i + 1, 7) = dsEx.Tables("detalle").DefaultView(j)("Campo4")
            oHoja.Cells(i + 1, 8) = dsEx.Tables("detalle").DefaultView(j)("Numero3")
            oHoja.Cells(i + 1, 9) = dsEx.Tables("detalle").DefaultView(j)("Numero4")
            oHoja.Cells(i + 1, 10) = dsEx.Tables("detalle").DefaultView(j)("Numero5")
            oHoja.Cells(i + 1, 11) = dsEx.Tables("detalle").DefaultView(j)("Campo5")
            ' Numero12 fills the TOTAL column.
            oHoja.Cells(i + 1, 12) = dsEx.Tables("detalle").DefaultView(j)("Numero12")
        Next
        'le confiero el control de Excel al usuario
        oExcel.Visible = True
        'esta instruccion guarda los cambios hechos al libro
        oHoja.SaveAs(fileName)
    End Sub
End Class
End Namespace
