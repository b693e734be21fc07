' Drives the loan form's screen behaviour, saved user preferences and record-entry state. On load,
' _Load clears the fields, sets captions and data tables, and reads saved settings from ElriVo.xml
' next to the executable. It then opens a new record, jumps to the last one or loads the code
' list, depending on the two restored check boxes. Toolbar clicks hand off to the matching action
' routines, while HabilitarBotones and DeshabilitarBotones switch the toolbar between browsing and
' editing. On closing, _Closing writes window state, the two gradient colours and both check boxes
' back into the same XML keys.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Namespace Prestamos
Partial Public Class Prestamo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles both colour pickers, so changing either one repaints the gradient and refreshes both
    ''' stored names together.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        ' Colours are kept by name because Configuraciones restores them by name, or from the ARGB hex name of an unnamed colour, and
        ' _Closing writes these two strings back.
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub
    ''' <summary>
    ''' Replaces the default background with a diagonal gradient from TopLeftColor to
    ''' BottomRightColor across the whole client area. LinearGradientBrush throws for a zero-width
    ''' or zero-height rectangle, as when the form is minimized; the empty Catch then leaves the
    ''' background unpainted instead of failing the paint.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim brush As System.Drawing.Brush
        Try
            brush = _
                New System.Drawing.Drawing2D.LinearGradientBrush( _
                Me.ClientRectangle, TopLeftColor.Color, _
                BottomRightColor.Color, _
                System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(brush, Me.ClientRectangle)
        Catch
        Finally
            ' brush is still Nothing when the constructor threw, so it is only disposed if it was
            ' created.
            If Not brush Is Nothing Then brush.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The gradient is computed from ClientRectangle, so after any size change the detail style is
    ''' rebuilt and the whole form is repainted to stretch the gradient to the new size.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        MakeStyleDetalle()
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Restores per-form settings whose keys are built from the form's Name. For a form named
    ''' Prestamo, the keys are Prestamo, PrestamoColor1, PrestamoColor2, PrestamoUltimo and
    ''' PrestamoNuevo. Keys that are absent leave the designer values in place. _Load must call this
    ''' before it tests CheckBox1 and CheckBox2.
    ''' </summary>
    Private Sub Configuraciones()
        Dim assembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim fileLoc As String = assembly.Location

        Dim assemblyDir As String = fileLoc
        assemblyDir = System.IO.Path.GetDirectoryName(fileLoc)

        Dim fi As System.IO.FileInfo = New System.IO.FileInfo(assemblyDir & "\ElriVo.xml")

        Dim xdocutem As System.Xml.XmlDocument = New System.Xml.XmlDocument()
        xdocutem.Load(fi.FullName)

        Dim nodcofiguration As System.Xml.XmlNode
        ' Reads configuration/Usuario from ElriVo.xml in the executable's folder. The file and
        ' both elements must exist, and every add element needs key and value attributes, or this
        ' throws.
        For Each nodcofiguration In xdocutem("configuration")("Usuario")
            ' Child nodes that are not add elements, such as XML comments, are skipped.
            If nodcofiguration.Name = "add" Then
                If nodcofiguration.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Only the exact text "1" maximizes; "0", any other text or a blank value
                    ' gives a normal window.
                    If nodcofiguration.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If nodcofiguration.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then TopLeftColor.Color = ColorDesdeNombre(nodcofiguration.Attributes.GetNamedItem("value").Value.ToString)
                If nodcofiguration.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then BottomRightColor.Color = ColorDesdeNombre(nodcofiguration.Attributes.GetNamedItem("value").Value.ToString)
                ' Val reads the leading number, so "1" or "5" checks the box, while "0", blank or
                ' non-numeric text unchecks it.
                If nodcofiguration.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Ultimo" Then CheckBox2.Checked = CBool(Val(nodcofiguration.Attributes.GetNamedItem("value").Value))
                If nodcofiguration.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Nuevo" Then CheckBox1.Checked = CBool(Val(nodcofiguration.Attributes.GetNamedItem("value").Value))
            End If
        Next nodcofiguration

    End Sub
    ''' <summary>
    ''' Writes the current state back into ElriVo.xml. Only keys already in the file are updated. A
    ''' missing key is never added, so that setting is not kept.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim assembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim fileLoc As String = assembly.Location

        Dim assemblyDir As String = fileLoc
        assemblyDir = System.IO.Path.GetDirectoryName(fileLoc)

        Dim fi As System.IO.FileInfo = New System.IO.FileInfo(assemblyDir & "\ElriVo.xml")

        Dim xdocutem As System.Xml.XmlDocument = New System.Xml.XmlDocument()
        xdocutem.Load(fi.FullName)

        Dim nodcofiguration As System.Xml.XmlNode
        ' Walks the same configuration/Usuario nodes with the same key names as Configuraciones,
        ' so whatever is saved here is what the next load reads.
        For Each nodcofiguration In xdocutem("configuration")("Usuario")
            If nodcofiguration.Name = "add" Then
                If nodcofiguration.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' A minimized window is not Maximized, so it is saved as "0" and reopens in
                    ' normal state.
                    If Me.WindowState = FormWindowState.Maximized Then
                        nodcofiguration.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodcofiguration.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                ' Color1 and Color2 hold the names recorded by ColorChanged, in the same form that
                ' ColorDesdeNombre reads back.
                If nodcofiguration.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then nodcofiguration.Attributes.GetNamedItem("value").Value = Color1
                If nodcofiguration.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then nodcofiguration.Attributes.GetNamedItem("value").Value = Color2
                If nodcofiguration.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Nuevo" Then
                    If CheckBox1.Checked = True Then
                        nodcofiguration.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodcofiguration.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If nodcofiguration.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Ultimo" Then
                    If CheckBox2.Checked = True Then
                        nodcofiguration.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodcofiguration.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
            End If
        Next nodcofiguration
        ' The file is rewritten on every close, even when nothing changed; an error from Load or
        ' Save is not caught here and leaves the handler.
        xdocutem.Save(fi.FullName)
    End Sub
    ''' <summary>
    ''' Attached to KeyPress in Texto. The first Escape hides Panel1 if it is showing; only an
    ''' Escape with the panel hidden closes the form.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Asc of the Escape character is 27, the same value as Keys.Escape, so the character and
        ' the enum can be compared.
        Dim k As Short = Asc(e.KeyChar)
        If k = System.Windows.Forms.Keys.Escape Then
            If Panel1.Visible = True Then
                Panel1.Visible = False
            Else
                Me.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Browsing mode: new, delete, search and the four navigation buttons are on, while modify,
    ''' save and cancel are off.
    ''' </summary>
    Private Sub HabilitarBotones()
        cmdNuevo.Enabled = True
        cmdModificar.Enabled = False
        cmdGrabar.Enabled = False
        cmdCancelar.Enabled = False
        cmdEliminar.Enabled = True
        cmdBuscar.Enabled = True
        cmdPrimero.Enabled = True
        cmdAnterior.Enabled = True
        cmdSiguiente.Enabled = True
        cmdUltimo.Enabled = True
    End Sub
    ''' <summary>
    ''' Editing mode: only save and cancel stay enabled, so the user must finish or abandon the edit
    ''' before navigating, searching or deleting.
    ''' </summary>
    Private Sub DeshabilitarBotones()
        cmdNuevo.Enabled = False
        cmdModificar.Enabled = False
        cmdGrabar.Enabled = True
        cmdCancelar.Enabled = True
        cmdEliminar.Enabled = False
        cmdBuscar.Enabled = False
        cmdPrimero.Enabled = False
        cmdAnterior.Enabled = False
        cmdSiguiente.Enabled = False
        cmdUltimo.Enabled = False
    End Sub
    ''' <summary>
    ''' Re-queries the code list only while the CargarDatos flag is set, then clears the flag so
    ''' repeated calls do not hit the database again.
    ''' </summary>
    Private Sub VerificarDatos()
        If CargarDatos = True Then
            ' Rows are cleared on the table object currently held before the field is pointed at
            ' the freshly loaded table.
            dtCodigo.Rows.Clear()
            dtCodigo = SentPrestamo.DsRecorrerCodigo(EmpCodigo)
            ' Controls are rebound after the reassignment because they would otherwise still point
            ' at the previous table object.
            AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub
    ''' <summary>
    ''' Full reset for a new record: every text field, the loan-number Tag, all eighteen amount
    ''' fields, description labels and dates, and Panel1 is hidden.
    ''' </summary>
    Private Sub Limpiar()
        lblNroPagare.Text = ""
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox6.Text = ""
        TextBox6.Tag = 0
        TextBox7.Text = ""

        TxtMoneda1.Text = ""
        TxtMoneda2.Text = ""
        TxtMoneda3.Text = ""
        TxtMoneda4.Text = ""
        TxtMoneda5.Text = ""
        TxtMoneda6.Text = ""
        TxtMoneda7.Text = ""
        TxtMoneda8.Text = ""
        TxtMoneda9.Text = ""
        TxtMoneda10.Text = ""
        TxtMoneda11.Text = ""
        TxtMoneda12.Text = ""
        TxtMoneda13.Text = ""
        TxtMoneda14.Text = ""
        TxtMoneda15.Text = ""
        TxtMoneda16.Text = ""
        TxtMoneda17.Text = ""
        TxtMoneda18.Text = ""

        Label4.Text = ""
        Label7.Text = ""
        Label11.Text = ""
        Fecha1.ResetText()
        Fecha2.ResetText()
        Fecha3.ResetText()
        ' Fecha2 is reset first and then set, so it ends up on today's date rather than blank.
        Fecha2.Text = Today
        Panel1.Visible = False
    End Sub
    ''' <summary>
    ''' Lighter reset than Limpiar: it keeps lblNroPagare, TextBox1, TextBox6 with its Tag and
    ''' TxtMoneda15 to TxtMoneda18. Only the data entered for the current record is cleared, while
    ''' the numbering fields stay as they are.
    ''' </summary>
    Private Sub LimpiarDatos()
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox7.Text = ""

        TxtMoneda1.Text = ""
        TxtMoneda2.Text = ""
        TxtMoneda3.Text = ""
        TxtMoneda4.Text = ""
        TxtMoneda5.Text = ""
        TxtMoneda6.Text = ""
        TxtMoneda7.Text = ""
        TxtMoneda8.Text = ""
        TxtMoneda9.Text = ""
        TxtMoneda10.Text = ""
        TxtMoneda11.Text = ""
        TxtMoneda12.Text = ""
        TxtMoneda13.Text = ""
        TxtMoneda14.Text = ""

        Label4.Text = ""
        Label7.Text = ""
        Label11.Text = ""

        Fecha1.Text = ""
        Fecha2.Text = ""
        Fecha1.ResetText()
        Fecha2.ResetText()
        Fecha3.ResetText()
        Fecha2.Text = Today
        Panel1.Visible = False
    End Sub
    ''' <summary>
    ''' Creates the working DataTables and the detail table before _Load can reach Nuevo, which
    ''' clears dtDetalle. It also sets captions, fonts and tooltips.
    ''' </summary>
    Private Sub Texto()
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        dtDatosSolicitud = New DataTable("SOLICITUD")
        Me.MakeTableDetalle()

        Label1.Text = "Número de Solicitud*"
        Label3.Text = "Asociación"
        Label5.Text = "Socio"
        Label6.Text = "Capital"
        Label9.Text = "Plazo"
        Label10.Text = "Nro. de Orden"
        Label12.Text = "Nro. de Préstamo"
        Label13.Text = "Fecha de Entrega"
        Label14.Text = "Primer Vencimiento"
        Label15.Text = "Cuota"
        Label16.Text = "% Interés"
        Label17.Text = "Saldo"
        Label8.Text = "Moneda"
        Label18.Text = "Cotización"
        Label19.Text = "Cotización2"
        Label20.Text = "Meses"
        Label2.Text = "Constante"

        cmdGrabar.Text = "&Grabar"
        CheckBox1.Text = "Nuevo"
        CheckBox2.Text = "Ultimo"

        Label10.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        lblNroPagare.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        TextBox5.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        TextBox5.ForeColor = Color.IndianRed

        Label12.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        TextBox6.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        TextBox6.ForeColor = Color.IndianRed

        cmdCuotas.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)

        Tool1.SetToolTip(cmdNuevo, "Crea un registro nuevo")
        Tool1.SetToolTip(cmdModificar, "Modifica un registro")
        Tool1.SetToolTip(cmdGrabar, "Graba los datos introducidos")
        Tool1.SetToolTip(cmdCancelar, "Cancela la acción actual")
        Tool1.SetToolTip(cmdEliminar, "Elimina un registro")
        Tool1.SetToolTip(cmdPrimero, "Se ubica en el primer registro")
        Tool1.SetToolTip(cmdAnterior, "Se ubica en el registro anterior al actual")
        Tool1.SetToolTip(cmdSiguiente, "Se ubica en el siguiente registro al actual")
        Tool1.SetToolTip(cmdUltimo, "Se ubica en el último registro")
        Tool1.SetToolTip(cmdBuscar, "Busca registros")

        ' The handler is added each time this runs, so a second call would run Salir twice per key
        ' press; _Load calls it once.
        AddHandler KeyPress, AddressOf Salir
    End Sub
    ''' <summary>
    ''' Fills the currency fields from the first row returned for the default currency. Any failure,
    ''' including an empty result where Rows(0) throws, is swallowed. The Finally block then warns
    ''' only if TextBox7 is still empty.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Try
            Dim dt As New DataTable
            dt = funcion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD").Tables("Table")
            TextBox7.Tag = dt.Rows(0).Item("CODMONEDA")
            TextBox7.Text = dt.Rows(0).Item("NUMMONEDA")
            Label11.Text = dt.Rows(0).Item("DESMONEDA")
        Catch
        Finally
            ' If TextBox7 already held text before the call, a failed lookup shows no warning and
            ' the previous currency stays.
            If TextBox7.Text = "" Then Mensaje("No existe una moneda predeterminada, por favor ingrese una", Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Sets decimal places on the amount fields from the DECIMALES column of the currency whose
    ''' code is in TextBox7.Tag. Only "0" versus anything else matters: a currency with DECIMALES
    ''' "2" or "3" gets CANDECIMALESIMPORTE either way. canDecimales keeps the same choice for code
    ''' that reads it later.
    ''' </summary>
    Public Sub DecimalMoneda()
        If funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", Val(TextBox7.Tag), EmpCodigo) = "0" Then
            TxtMoneda1.TxtMonedaDecimales = 0
            TxtMoneda2.TxtMonedaDecimales = 0
            TxtMoneda4.TxtMonedaDecimales = 0
            TxtMoneda5.TxtMonedaDecimales = 0
            TxtMoneda6.TxtMonedaDecimales = 0
            TxtMoneda7.TxtMonedaDecimales = 0
            TxtMoneda8.TxtMonedaDecimales = 0
            TxtMoneda9.TxtMonedaDecimales = 0
            TxtMoneda11.TxtMonedaDecimales = 0
            TxtMoneda12.TxtMonedaDecimales = 0
            TxtMoneda14.TxtMonedaDecimales = 0
            TxtMoneda15.TxtMonedaDecimales = 0
            TxtMoneda16.TxtMonedaDecimales = 0
            TxtMoneda17.TxtMonedaDecimales = 0
            canDecimales = 0
        Else
            TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda2.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda4.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda5.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda6.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda7.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda8.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda9.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda11.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda12.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda14.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda15.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda16.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda17.TxtMonedaDecimales = CANDECIMALESIMPORTE
            canDecimales = CInt(CANDECIMALESIMPORTE)
        End If
        ' These four fields ignore the currency: three always show 4 decimals and TxtMoneda18
        ' always uses CANDECIMALESCANTIDAD.
        TxtMoneda3.TxtMonedaDecimales = 4
        TxtMoneda10.TxtMonedaDecimales = 4
        TxtMoneda13.TxtMonedaDecimales = 4
        TxtMoneda18.TxtMonedaDecimales = CANDECIMALESCANTIDAD
    End Sub
    ''' <summary>
    ''' The order is required. Limpiar empties the fields, Texto builds the tables that Nuevo needs,
    ''' Configuraciones sets the check boxes, and only then is the start action chosen. If both
    ''' boxes are checked, Nuevo wins over Ultimo.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Limpiar()
        AsignarEventos(Me)
        Texto()

        Configuraciones()
        HabilitarBotones()

        If CheckBox1.Checked = True Then
            Nuevo()
        Else
            If CheckBox2.Checked = True Then
                Ultimo()
            Else
                VerificarDatos()
            End If
        End If
    End Sub
    Private Sub cmdNuevo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
    End Sub
    Private Sub cmdModificar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Modificar()
    End Sub
    Private Sub cmdGrabar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Grabar()
    End Sub
    Private Sub cmdCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Cancelar()
    End Sub
    Private Sub cmdEliminar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Eliminar()
    End Sub
    Private Sub cmdPrimero_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Primero()
    End Sub
    Private Sub cmdAnterior_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Anterior()
    End Sub
    Private Sub cmdSiguiente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Siguiente()
    End Sub
    Private Sub cmdUltimo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Ultimo()
    End Sub
    Private Sub cmdBuscar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Buscar()
    End Sub
    ''' <summary>
    ''' Switches to editing mode, clears everything, proposes the next loan and promissory-note
    ''' numbers, and empties the detail rows.
    ''' </summary>
    Private Sub Nuevo()
        DeshabilitarBotones()
        Limpiar()

        Dim num As String
        num = SentPrestamo.UltimoNumero(EmpCodigo)
        ' If UltimoNumero returns "41", the field shows 42. A result of "0" or text that is not
        ' numeric leaves the field blank, as Limpiar left it.
        If Val(num) <> 0 Then TextBox6.Text = Val(num) + 1
        Dim pag As String
        pag = SentPrestamo.UltimoNumeroPagare(6, IpMaquina, EmpCodigo, SucCodigo)
        If Val(pag) <> 0 Then lblNroPagare.Text = Val(pag) + 1

        ' Detail rows from the previously shown record are dropped so the new record starts with
        ' an empty detail.
        dtDetalle.Rows.Clear()
        TextBox1.Focus()
    End Sub
    ''' <summary>
    ''' Keeps the current field values and enters editing mode. The loan number is made read-only
    ''' and the save caption changes to show that a modification, not a new record, will be saved.
    ''' </summary>
    Private Sub Modificar()
        TextBox6.ReadOnly = True
        DeshabilitarBotones()
        cmdGrabar.Text = "&Grabar Mod."
        TextBox1.Focus()
    End Sub
End Class
End Namespace
