' Windows form that changes the due dates of a member's loan. The user picks a member and then one
' of that member's loans, either by typing or by pressing '*' to search. The user then types a new
' first due date, and a read-only grid previews every instalment with its recalculated date. On
' confirmation the grid's table is passed to SentPrestamo.ActualizarVencimiento. State is kept on
' the controls: TextBox3.Tag holds the member key, TextBox1.Tag holds the loan key, and dtDetalle
' is built once at Load and then emptied and refilled. Window size and gradient colours are read
' from ElriVo.xml at Load and written back at closing.
Option Strict Off
Option Explicit On 
Imports System.Xml
Imports System.IO
Namespace Prestamos
Public Class CambioVencimientoAso
    ''' <summary>
    ''' Data-access object that supplies the instalments (DsRecorrerDetalle) and stores the new due
    ''' dates (ActualizarVencimiento).
    ''' </summary>
    Dim SentPrestamo As New SentPrestamo.Prestamo
    Dim CargarDatos As Boolean = True
    Dim dtCodigo, dtDescripcion As DataTable
    Dim dtDetalle, dtSolicitud As DataTable
    Dim newRow, newRow1 As DataRow

    Dim i As Integer

    ''' <summary>
    ''' Decimal places for amounts. DecimalMoneda sets it from the loan's currency and hands it to
    ''' the hidden formatting boxes.
    ''' </summary>
    Dim canDecimales As Integer
    ''' <summary>
    ''' Colour names recorded by ColorChanged so that _Closing can write them to the configuration
    ''' file.
    ''' </summary>
    Dim Color1, Color2 As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer. 
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Repaints the gradient with the new colours and keeps their names for saving on close.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub
    ''' <summary>
    ''' Fills the whole client area with a diagonal gradient between the two colour controls.
    ''' Drawing errors are swallowed, and the brush is disposed in Finally whether or not the fill
    ''' succeeded.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim textureBrush As Brush
        Try
            textureBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(textureBrush, Me.ClientRectangle)
        Catch
        Finally
            If Not textureBrush Is Nothing Then
                textureBrush.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Repaints on every resize so the gradient is stretched to the new client rectangle.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml from the folder of the executing assembly and scans the "add" entries under
    ''' configuration/Usuario. An entry keyed with the form's Name and value "1" maximizes the
    ''' window, and any other value gives Normal. Entries keyed Name &amp; "Color1" and Name &amp;
    ''' "Color2" set the two gradient colours by colour name through Color.FromName.
    ''' </summary>
    Private Sub Configuraciones()
        Dim ApliRuta As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim RutaEjec As String = ApliRuta.Location
        Dim szFileName As String = RutaEjec
        Dim szPath As String = System.IO.Path.GetDirectoryName(RutaEjec)
        Dim Info As New FileInfo(szPath & "\ElriVo.xml")
        Dim reader As New XmlDocument
        reader.Load(Info.FullName)
        For Each node As XmlNode In reader("configuration")("Usuario")
            If node.Name = "add" Then
                ' Hace que aparezca
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If node.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                ' Color de Ventana
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    TopLeftColor.Color = Color.FromName(node.Attributes.GetNamedItem("value").Value.ToString)
                End If
                ' Color de la grilla
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    BottomRightColor.Color = Color.FromName(node.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Mirror of Configuraciones that runs while the form closes. It writes 1 or 0 for maximized,
    ''' plus the recorded colour names, into the entries keyed by this form's name, then saves the
    ''' file in place. Entries are only updated, never created, so keys missing from the file are
    ''' not stored.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim ApliRuta As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim RutaEjec As String = ApliRuta.Location
        Dim szFileName As String = RutaEjec
        Dim szPath As String = System.IO.Path.GetDirectoryName(RutaEjec)
        Dim Info As New FileInfo(szPath & "\ElriVo.xml")
        Dim reader As New XmlDocument
        reader.Load(Info.FullName)
        For Each node As XmlNode In reader("configuration")("Usuario")
            If node.Name = "add" Then
                ' Hace que guarde el tamaño de la ventana
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        node.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        node.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                ' Color de Ventana
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    node.Attributes.GetNamedItem("value").Value = Color1
                End If
                ' Color de la grilla
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    node.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        reader.Save(Info.FullName)
    End Sub


    ''' <summary>
    ''' Attached to the form's KeyPress in texto. ASCII 27 (Esc) closes the form.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim keyascii As Short = Asc(e.KeyChar)
        If keyascii = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' MakeTableDetalle must come first because limpiar clears dtDetalle's rows. Configuraciones
    ''' comes last so the saved window state and colours are applied after the fields are reset.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        MakeTableDetalle()

        Principal.AsignarEventos(Me)

        texto()
        limpiar()

        Configuraciones()
    End Sub
    Private Sub texto()
        Label1.Text = "Socio*"
        Label2.Text = "Orden de Compra Nº*"
        Label3.Text = "Nuevo Vencimiento"

        ' These three money boxes are never shown. CargarDetalle uses them only to format amounts
        ' to the currency's decimals.
        TxtMoneda7.Visible = False
        TxtMoneda8.Visible = False
        TxtMoneda9.Visible = False

        AddHandler Me.KeyPress, AddressOf Salir

    End Sub

    ''' <summary>
    ''' Resets the member, loan, member name and date, empties the preview, unbinds the grid, and
    ''' returns focus to the member field.
    ''' </summary>
    Private Sub limpiar()
        TextBox1.Text = ""
        TextBox3.Text = ""
        Label7.Text = ""
        Fecha3.Clear()

        dtDetalle.Rows.Clear()
        dgDetalle.DataSource = Nothing
        dgDetalle.TableStyles.Clear()

        TextBox3.Focus()

    End Sub

    ''' <summary>
    ''' Looks up the loan's currency code from the loan header, then that currency's DECIMALES flag.
    ''' "0" means whole amounts; anything else uses the global CANDECIMALESIMPORTE. The result is
    ''' pushed into the three formatting boxes.
    ''' </summary>
    Public Sub DecimalMoneda()
        Dim CodMoneda As Long = funcion.Validar_Tabla("CODMONEDA", "ASOCIACIONPRESTAMOCAB", "CODPRESTAMO", Val(TextBox1.Tag), EmpCodigo)
        If funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", CodMoneda, EmpCodigo) = "0" Then
            canDecimales = 0
        Else
            canDecimales = CANDECIMALESIMPORTE
        End If

        TxtMoneda7.TxtMonedaDecimales = canDecimales
        TxtMoneda8.TxtMonedaDecimales = canDecimales
        TxtMoneda9.TxtMonedaDecimales = canDecimales

    End Sub

#Region "Buscar"
    ''' <summary>
    ''' Enter (13) moves on to the loan field. '*' (42) opens the member search. If a key comes back
    ''' (non-zero), that key goes into Tag, the member number into Text, and the full name into
    ''' Label7. The '*' itself is suppressed.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        If keyascii = 13 Then
            TextBox1.Focus()
        End If
        If keyascii = 42 Then
            Buscar_Tabla("ASOCIACIONSOCIOS", "APELLIDO", "CODSOCIO", "NUMSOCIO", "Buscar Socio", "ELIMINADO = 0 AND CODEMPRESA = ", "", "", "ISNULL(CONVERT(VARCHAR(10),FECHAINGRESO,103),'')", "Ingreso", "CODIGO", "Socio Nº", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox3.Tag = Campo_clave_tablas
                TextBox3.Text = Campo_numero_tablas
                Label7.Text = funcion.Descripcion_Tabla("RTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "ASOCIACIONSOCIOS", "CODSOCIO", Campo_clave_tablas, EmpCodigo)
            End If
            e.Handled = True
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' On Enter, an empty loan field resets the loan key and preview and keeps focus there;
    ''' otherwise the instalments are loaded. The '*' search lists only this member's undeleted
    ''' loans with capital and interest balances above zero whose count of instalments with a
    ''' balance equals the term, so loans with any instalment settled are excluded.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        If keyascii = 13 Then
            Fecha3.Focus()
            If TextBox1.Text = "" Then
                TextBox1.Tag = 0
                TextBox1.Text = ""
                dtDetalle.Rows.Clear()
                dgDetalle.DataSource = Nothing
                dgDetalle.TableStyles.Clear()
                TextBox1.Focus()
            Else
                CargarDetalle()
                Fecha3.Focus()
            End If
        End If
        If keyascii = 42 Then
            Buscar_Tabla("ASOCIACIONPRESTAMOCAB P INNER JOIN  ASOCIACIONSOCIOS S ON P.CODSOCIO = S.CODSOCIO ", "LTRIM(RTRIM(S.APELLIDO)+ ' ' + RTRIM(S.NOMBRE))", "P.CODPRESTAMO", "P.ORDENCOMPRANRO", "Buscar Préstamo", "P.ELIMINADO = 0 AND SALDOCAPITAL > 0 AND SALDOINTERES > 0  AND (SELECT COUNT(NUMCUOTA) FROM ASOCIACIONPRESTAMODET WHERE SALDOCUOTA > 0 AND CODPRESTAMO = P.CODPRESTAMO) = P.PLAZO AND P.CODSOCIO = " & Val(TextBox3.Tag) & " AND P.CODEMPRESA = ", "", "", "CAST(P.NUMPRESTAMO AS VARCHAR)", "Nº Préstamo", "CONVERT(VARCHAR(10), ISNULL(P.FECHAENTREGA,''), 103)", "Fecha de Entrega", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox1.Tag = Campo_clave_tablas
                TextBox1.Text = Campo_numero_tablas
            End If
            e.Handled = True
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Characters not found in StringCadena are turned into 0 and then suppressed at the end. Enter
    ''' with a date typed fills the preview dates, and '*' shows the date control's own message.
    ''' </summary>
    Private Sub Fecha3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha3.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(keyascii)) = False Then
            keyascii = 0
        Else
            If keyascii = 13 Then
                cmdProcesar.Focus()
                If Fecha3.FechaCadena <> "" Then
                    MakeDatasetDetalle()
                    cmdProcesar.Focus()
                End If
            End If
            If keyascii = 42 Then
                Mensaje(Fecha3.Mensaje)
            End If
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub
#End Region

#Region "Keydown"
    ''' <summary>
    ''' Up and Down cycle focus around the three fields in a ring: member, loan, date and back to
    ''' member. Each handler sends Up to the previous field and Down to the next.
    ''' </summary>
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha3.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha3.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub Fecha3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox3.Focus()
                e.Handled = True
        End Select
    End Sub
#End Region

    ''' <summary>
    ''' Changing the member invalidates the chosen loan, name, date and preview. If this fires
    ''' before Load has created dtDetalle, Rows.Clear would throw, and the empty Catch absorbs that.
    ''' </summary>
    Private Sub TextBox3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        Try
            TextBox1.Text = ""
            TextBox1.Tag = 0
            Label7.Text = ""
            Fecha3.Clear()
            dtDetalle.Rows.Clear()
            dgDetalle.DataSource = Nothing
            dgDetalle.TableStyles.Clear()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        ' Checks the typed member number against undeleted members of the company and writes the
        ' name into Label7. Any message the check returns is displayed.
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdProcesar, TextBox3, Label7, "CODSOCIO", "ASOCIACIONSOCIOS", "LTRIM(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE))", "ELIMINADO = 0 AND NUMSOCIO", EmpCodigo))
    End Sub
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        ' Throwaway label: the check needs a target for its description, which is not shown for
        ' loans.
        Dim Label As New Label
        ' Same loan filter as the '*' search, restricted to the current member through
        ' TextBox3.Tag and matched on the order number.
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdProcesar, TextBox1, Label, "CODPRESTAMO", "ASOCIACIONPRESTAMOCAB P", "FECHAENTREGA", "ELIMINADO = 0 AND SALDOCAPITAL > 0 AND SALDOINTERES > 0 AND (SELECT COUNT(NUMCUOTA) FROM ASOCIACIONPRESTAMODET WHERE SALDOCUOTA > 0 AND CODPRESTAMO = P.CODPRESTAMO) = P.PLAZO AND CODSOCIO = " & Val(TextBox3.Tag) & " AND ORDENCOMPRANRO", EmpCodigo))
    End Sub
    Private Sub Fecha3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha3.Validated
        ' Runs only once both a date and a loan key exist. The preview is reloaded with the new
        ' dates, and a date earlier than the loan's FECHAENTREGA is rejected and cleared.
        If Fecha3.FechaCadena <> "" And Val(TextBox1.Tag) <> 0 Then
            CargarDetalle()
            If Fecha3.FechaDate < funcion.Descripcion_Tabla("FECHAENTREGA", "ASOCIACIONPRESTAMOCAB", "CODPRESTAMO", Val(TextBox1.Tag), EmpCodigo) Then
                Mensaje("La fecha de vencimiento no puede menor a la fecha de entrega")
                Fecha3.Clear()
                Fecha3.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Checks member, loan and date in that order and focuses the first one missing; then asks for
    ''' confirmation. The update receives the loan key, the member name from Label7, the trimmed
    ''' order number, the preview table with its new dates, and the user and company codes. Only a
    ''' True result clears the form.
    ''' </summary>
    Private Sub cmdProcesar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdProcesar.Click
        If TextBox3.Text = "" Then
            Mensaje("Ingrese un Socio")
            TextBox3.Focus()
        ElseIf TextBox1.Text = "" Or Val(TextBox1.Tag) = 0 Then
            Mensaje("Ingrese una Orden de Compra")
            TextBox1.Focus()
        ElseIf Fecha3.FechaCadena = "" Then
            Mensaje("Ingrese una Fecha de Vencimiento")
            Fecha3.Focus()
        ElseIf MsgBox("¿Está seguro de realizar este proceso?", MsgBoxStyle.OKCancel + MsgBoxStyle.Question, "Préstamos - Asociación") = MsgBoxResult.Ok Then
            If SentPrestamo.ActualizarVencimiento(CLng(Val(TextBox1.Tag)), Label7.Text, TextBox1.Text.Trim, dtDetalle, UsuCodigo, EmpCodigo) = True Then
                Mensaje("Vencimiento de Cuotas actualizadas")
                limpiar()
            Else
                Mensaje("Las cuotas no fueron actualizadas")
                TextBox3.Focus()
            End If
        Else
            TextBox3.Focus()
        End If
    End Sub
    Private Sub cmdLimpiar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        limpiar()
    End Sub

#Region "Cargar Grillas"
    ''' <summary>
    ''' Fetches the loan's instalments and rebuilds dtDetalle row by row. Each amount is fed to a
    ''' hidden money box through TextoSQL, and its Text is read back, so the grid stores strings
    ''' formatted to the currency's decimals. DecimalMoneda runs first so those boxes already carry
    ''' the right precision.
    ''' </summary>
    Private Sub CargarDetalle()
        Dim dtCuota As New DataTable
        dtCuota = SentPrestamo.DsRecorrerDetalle(CLng(Val(TextBox1.Tag)))
        dtDetalle.Rows.Clear()
        Try
            DecimalMoneda()

            For fila As Integer = 0 To dtCuota.Rows.Count - 1
                newRow1 = dtDetalle.NewRow
                TxtMoneda7.TextoSQL(dtCuota.Rows(fila)("AMORTIZACION"))
                TxtMoneda8.TextoSQL(dtCuota.Rows(fila)("INTERES"))
                TxtMoneda9.TextoSQL(dtCuota.Rows(fila)("CUOTA"))
                newRow1("LIN") = dtCuota.Rows(fila)("LIN")
                dtDetalle.Rows.Add(newRow1)

                ' Indexing by fila works only because the table was cleared above, so the row just
                ' added has index fila.
                ' With the new first due date typed, instalment n falls due n - 1 months after it.
                dtDetalle.Rows(fila)("VENCIMIENTO") = If(Fecha3.FechaCadena = "", dtCuota.Rows(fila)("VENCIMIENTO"), Fecha3.FechaDate.AddMonths(CInt(dtCuota.Rows(fila)("LIN")) - 1).ToString("dd/MM/yyyy"))
                dtDetalle.Rows(fila)("AMORTIZACION") = TxtMoneda7.Text
                dtDetalle.Rows(fila)("INTERES") = TxtMoneda8.Text
                dtDetalle.Rows(fila)("CUOTA") = TxtMoneda9.Text
            Next

            ' The style is rebuilt before binding so the header colour follows the current
            ' BottomRightColor.
            MakeStyleDetalle()
            If dtDetalle.Rows.Count <> 0 Then
                dgDetalle.DataSource = dtDetalle
                ' Puts the grid's current cell on the last instalment.
                Dim ubicaFila As Integer = (dtDetalle.Rows.Count - 1)
                Dim Celda As New DataGridCell(ubicaFila, 0)
                dgDetalle.CurrentCell = Celda
            Else
                dgDetalle.TableStyles.Clear()
                dgDetalle.DataSource = Nothing
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ' dtCuota is only needed for copying, so it is disposed whether or not the loop
            ' failed.
            dtCuota.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Amount and date columns are strings because they hold display text, not values. LIN stays
    ''' numeric because CargarDetalle does month arithmetic with it.
    ''' </summary>
    Private Sub MakeTableDetalle()
        Dim newColumn As DataColumn

        dtDetalle = New DataTable("dtDetalle")
        dtDetalle.Clear()

        newColumn = New DataColumn("LIN", GetType(Long))
        dtDetalle.Columns.Add(newColumn)
        newColumn = New DataColumn("VENCIMIENTO", GetType(String))
        dtDetalle.Columns.Add(newColumn)
        newColumn = New DataColumn("AMORTIZACION", GetType(String))
        dtDetalle.Columns.Add(newColumn)
        newColumn = New DataColumn("INTERES", GetType(String))
        dtDetalle.Columns.Add(newColumn)
        newColumn = New DataColumn("CUOTA", GetType(String))
        dtDetalle.Columns.Add(newColumn)

    End Sub

    Private Sub MakeStyleDetalle()
        Dim ts As New DataGridTableStyle
        Dim newCol As DataGridTextBoxColumn
        ' Must equal the DataTable's name ("dtDetalle") for the grid to apply this style to the
        ' bound table.
        ts.MappingName = "dtDetalle"
        ts.AlternatingBackColor = Color.LightGray
        ts.AllowSorting = False
        ts.ReadOnly = True
        '************ grilla con las cuotas ************************
        newCol = New DataGridTextBoxColumn
        newCol.MappingName = "LIN"
        newCol.HeaderText = "Nº"
        newCol.Width = 30
        ts.GridColumnStyles.Add(newCol)
        newCol = New DataGridTextBoxColumn
        newCol.MappingName = "VENCIMIENTO"
        newCol.HeaderText = "Vencimiento"
        newCol.Width = 100
        ts.GridColumnStyles.Add(newCol)
        newCol = New DataGridTextBoxColumn
        newCol.MappingName = "AMORTIZACION"
        newCol.HeaderText = "Amortización"
        newCol.Width = 120
        ts.GridColumnStyles.Add(newCol)
        newCol = New DataGridTextBoxColumn
        newCol.MappingName = "INTERES"
        newCol.HeaderText = "Interés"
        newCol.Width = 120
        ts.GridColumnStyles.Add(newCol)
        newCol = New DataGridTextBoxColumn
        newCol.MappingName = "CUOTA"
        newCol.HeaderText = "Cuota"
        newCol.Width = 120
        ts.GridColumnStyles.Add(newCol)

        ts.SelectionBackColor = Color.PaleGreen
        ts.HeaderBackColor = BottomRightColor.Color
        dgDetalle.ReadOnly = True
        dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(ts)

    End Sub

    ''' <summary>
    ''' Writes the typed date into the first row and steps one month per row. When AddMonths
    ''' shortens the day and the typed day fits in the new month, the typed day is restored. For
    ''' example, starting on the 31st of January: row 1 gets the 31st, February gives the 28th (31
    ''' does not fit, so it is kept), and March gives the 28th, which is bumped back to the 31st.
    ''' The field i is the loop counter.
    ''' </summary>
    Private Sub MakeDatasetDetalle()
        Dim Fecha As Date = Fecha3.Text

        For i = 1 To dtDetalle.Rows.Count
            dtDetalle.Rows(i - 1)("VENCIMIENTO") = Fecha.ToShortDateString
            Fecha = Fecha.AddMonths(1)

            If Fecha3.FechaDate.Day <= DateTime.DaysInMonth(Fecha.Year, Fecha.Month) And Fecha3.FechaDate.Day > Fecha.Day Then
                ' The date is rebuilt as day/month/year text, so CDate's reading of it depends on
                ' the current culture's date order.
                Dim DiaPago As Date = CDate(Fecha3.FechaDate.Day & "/" & Fecha.Month.ToString & "/" & Fecha.Year.ToString)
                Fecha = CDate(DiaPago.ToString)
            End If
        Next
    End Sub

#End Region

    ''' <summary>
    ''' The grid is read-only, so scrolling or clicking in it hands focus back to the date field.
    ''' </summary>
    Private Sub dgDetalle_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgDetalle.Scroll
        Fecha3.Focus()
    End Sub

    Private Sub dgDetalle_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgDetalle.MouseUp
        Fecha3.Focus()
    End Sub
End Class
End Namespace
