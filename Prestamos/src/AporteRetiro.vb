' Records withdrawals of member contributions ("aporte" retiros), lets the user browse and search
' saved ones, and prints a request, a receipt or a listing. dtCodigo holds one row per saved
' retiro, and its BindingContext position marks the current record. For that record,
' AsignarDataBinds loads a detail table, binds it just long enough to copy its values into the
' controls, then removes the bindings. HabilitarBotones and DeshabilitarBotones switch the form
' between browse and edit states. Grabar inserts or modifies depending on cmdGrabar's caption,
' then sets CargarDatos so the next VerificarDatos reloads the list. Window state and gradient
' colors are read from ElriVo.xml on load and written back on closing.
Namespace Prestamos
Public Class AporteRetiro
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Data-access object for this form: list and detail queries, numbering, insert, modify, delete
    ''' and the Descontar process.
    ''' </summary>
    Dim SentAporteRetiro As New SentAporteRetiro.AporteRetiro
    ''' <summary>
    ''' True means dtCodigo must be reloaded before use. It starts True so the first navigation in
    ''' _Load fills the list, and every save, cancel or delete sets it again.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    Dim ip As String
    ''' <summary>
    ''' Rows of saved retiros for the company, read only through the CODRETIRO column. Texto creates
    ''' it empty so VerificarDatos can call Rows.Clear on it the first time.
    ''' </summary>
    Dim dtCodigo As DataTable
    ''' <summary>
    ''' Detail of the current retiro, replaced on each display. Texto creates it empty for the same
    ''' reason as dtCodigo.
    ''' </summary>
    Dim dtDescripcion As DataTable
    ''' <summary>
    ''' Filled only by saldoImporte.
    ''' </summary>
    Dim dtSaldo As DataTable
    Dim canDecimales As Integer
    Dim dtSolicitud As DataTable
    ''' <summary>
    ''' Instance used for duplicate checks and comprobante-type validation.
    ''' </summary>
    Dim sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' Color names captured by ColorChanged. _Closing writes them under the Color1 and Color2 keys.
    ''' </summary>
    Private Color1 As String
    Private Color2 As String
    ''' <summary>
    ''' Ordering code passed to the listing report. It is set by a right-click on cmdReporte and
    ''' stays 0 until then.
    ''' </summary>
    Dim tipo As Byte

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Stores the color names for _Closing to write back to ElriVo.xml.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        ' the colors have changed, repaint the form
        Me.Refresh()
        ' Color.Name gives the known name for named colors, which Color.FromName in
        ' Configuraciones can read back.
        Color1 = TopLeftColor.Color.Name.ToString()
        Color2 = BottomRightColor.Color.Name.ToString()
    End Sub

    ' this method will paint the background of the form using a simple brush
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' ForwardDiagonal runs the gradient from the top-left corner to the bottom-right one. The
        ' base method is not called, so the gradient replaces the default background entirely.
        Dim brush As System.Drawing.Brush
        ' A minimized form has an empty client rectangle, and the LinearGradientBrush constructor
        ' throws on that. The Catch lets the paint pass skip the fill instead of failing.
        Try
            brush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, _
                TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(brush, Me.ClientRectangle)

        Catch
            ' just ignore any error caused by the colorpickers!

        Finally
            ' The check covers the case where the constructor threw, so there is no brush to
            ' dispose.
            If Not brush Is Nothing Then
                brush.Dispose()
            End If
        End Try
    End Sub


    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The gradient is stretched over the whole client rectangle, so any size change alters
        ' every pixel. Without a full repaint, only newly exposed strips would be redrawn and old
        ' bands would remain.
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads per-form settings from ElriVo.xml beside the running assembly. Under
    ''' configuration/Usuario, the "add" entry keyed by the form name holds the window state ("1"
    ''' for maximized, anything else for normal). The keys ending in "Color1" and "Color2" hold the
    ''' gradient colors. The file and both elements must exist, or Load or the For Each throws.
    ''' </summary>
    Private Sub Configuraciones()
        ' The settings file is looked up in the folder of the running assembly, not in the current
        ' directory.
        Dim entry As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim Path As String = entry.Location
        Dim RutaArchivo As String = Path
        RutaArchivo = System.IO.Path.GetDirectoryName(Path)
        Dim file As New System.IO.FileInfo(RutaArchivo + "\ElriVo.xml")
        Dim archivoXML As New System.Xml.XmlDocument()
        ' With no resolver, external DTDs and entities referenced by the file are not fetched
        ' while loading.
        archivoXML.XmlResolver = Nothing
        archivoXML.Load(file.FullName)
        Dim nodo As System.Xml.XmlNode
        ' For a form named AporteRetiro, the loop reacts to the keys AporteRetiro,
        ' AporteRetiroColor1 and AporteRetiroColor2. Other keys and non-"add" nodes are passed
        ' over.
        For Each nodo In archivoXML("configuration")("Usuario")

            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    TopLeftColor.Color = System.Drawing.Color.FromName(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    BottomRightColor.Color = System.Drawing.Color.FromName(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirrors Configuraciones: it walks the same entries and overwrites their values in the loaded
    ''' document. Only entries already present are updated; a missing key is not added.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim entry As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim Path As String = entry.Location
        Dim RutaArchivo As String = Path
        RutaArchivo = System.IO.Path.GetDirectoryName(Path)
        Dim file As New System.IO.FileInfo(RutaArchivo + "\ElriVo.xml")
        Dim archivoXML As New System.Xml.XmlDocument()
        archivoXML.XmlResolver = Nothing
        archivoXML.Load(file.FullName)
        Dim nodo As System.Xml.XmlNode
        For Each nodo In archivoXML("configuration")("Usuario")

            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Minimized is stored as "0", the same as Normal, so the next load restores it
                    ' as Normal.
                    If Me.WindowState = FormWindowState.Maximized Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' The whole document is written back to the same path, so the file must be writable when
        ' the form closes.
        archivoXML.Save(file.FullName)
    End Sub

    ''' <summary>
    ''' Attached to the form's KeyPress by Texto. Code 27 is Escape, which closes the form. The form
    ''' gets KeyPress for keys typed in child controls only when its KeyPreview is on.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Browse state: every command works except Grabar and Cancelar. It lists the same buttons as
    ''' DeshabilitarBotones with each value inverted, so a new button needs a line in both.
    ''' </summary>
    Private Sub HabilitarBotones()
        Me.cmdNuevo.Enabled = True
        Me.cmdModificar.Enabled = True
        Me.cmdGrabar.Enabled = False
        Me.cmdCancelar.Enabled = False
        Me.cmdBuscar.Enabled = True
        Me.cmdPrimero.Enabled = True
        Me.cmdAnterior.Enabled = True
        Me.cmdSiguiente.Enabled = True
        Me.cmdUltimo.Enabled = True
        Me.cmdReporte.Enabled = True
        Me.cmdEliminar.Enabled = True
    End Sub

    ''' <summary>
    ''' Edit state: only Grabar and Cancelar stay usable, so the user can't navigate away from
    ''' unsaved input.
    ''' </summary>
    Private Sub DeshabilitarBotones()
        Me.cmdNuevo.Enabled = False
        Me.cmdModificar.Enabled = False
        Me.cmdGrabar.Enabled = True
        Me.cmdCancelar.Enabled = True
        Me.cmdBuscar.Enabled = False
        Me.cmdPrimero.Enabled = False
        Me.cmdAnterior.Enabled = False
        Me.cmdSiguiente.Enabled = False
        Me.cmdUltimo.Enabled = False
        Me.cmdReporte.Enabled = False
        Me.cmdEliminar.Enabled = False
    End Sub

    ''' <summary>
    ''' Lazy reload. The new table's currency manager starts at position 0, so AsignarDataBinds here
    ''' shows the first row. Callers that want another row set the position afterwards and bind
    ''' again.
    ''' </summary>
    Private Sub VerificarDatos()
        If CargarDatos = True Then
            dtCodigo.Rows.Clear()
            dtCodigo = SentAporteRetiro.DsRecorrerCodigo(EmpCodigo)
            AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub

    Private Sub Limpiar()
        ' A Tag of 0 makes Val(TextBox1.Tag) yield no comprobante type. The Tags of TextBox3 and
        ' TextBox6 are left as they were.
        Me.TextBox1.Tag = 0
        Me.TextBox1.Text = ""
        Me.TextBox2.Text = ""
        Me.TextBox3.Text = ""
        Me.TextBox6.Text = ""
        Me.Label5.Text = ""
        Me.TxtMoneda1.ResetText()
        Me.TxtMoneda2.ResetText()
        Me.TxtMoneda3.ResetText()
        Me.Fecha1.ResetText()
        ' ResetText empties the date control first; then today's short date becomes the default
        ' movement date.
        Me.Fecha1.Text = Now.ToShortDateString()
    End Sub

    ''' <summary>
    ''' Must run before any navigation because it creates the two tables that VerificarDatos and
    ''' AsignarDataBinds clear. The ampersands make the following letter an Alt access key.
    ''' </summary>
    Private Sub Texto()
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        'Labels
        Me.Label1.Text = "Comprobante*"
        Me.Label6.Text = "Socio*"

        'Botones
        Me.cmdNuevo.Text = "&Nuevo"
        Me.cmdModificar.Text = "&Modificar"
        Me.cmdGrabar.Text = "&Grabar"
        Me.cmdCancelar.Text = "&Cancelar"
        Me.cmdEliminar.Text = "&Eliminar"
        Me.cmdBuscar.Text = "&Buscar"
        Me.cmdPrimero.Text = "&Primero"
        Me.cmdAnterior.Text = "&Anterior"
        Me.cmdSiguiente.Text = "&Siguiente"
        Me.cmdUltimo.Text = "&Ultimo"

        ' ToolTips
        Me.Tool1.SetToolTip(Me.cmdNuevo, "Crea un registro nuevo")
        Me.Tool1.SetToolTip(Me.cmdModificar, "Modifica un registro")
        Me.Tool1.SetToolTip(Me.cmdGrabar, "Graba los datos introducidos")
        Me.Tool1.SetToolTip(Me.cmdCancelar, "Cancela la acción actual")
        Me.Tool1.SetToolTip(Me.cmdEliminar, "Elimina un registro")
        Me.Tool1.SetToolTip(Me.cmdPrimero, "Se ubica en el primer registro")
        Me.Tool1.SetToolTip(Me.cmdAnterior, "Se ubica en el registro anterior al actual")
        Me.Tool1.SetToolTip(Me.cmdSiguiente, "Se ubica en el siguiente registro al actual")
        Me.Tool1.SetToolTip(Me.cmdUltimo, "Se ubica en el último registro")
        Me.Tool1.SetToolTip(Me.cmdBuscar, "Busca registros")

        ' Added once per Load. Running Texto a second time would attach Salir twice.
        AddHandler Me.KeyPress, AddressOf Salir

    End Sub


    ''' <summary>
    ''' The order matters: Texto creates the tables before Ultimo uses them. Ultimo then loads the
    ''' list, because CargarDatos starts True, and shows its last row.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Limpiar()
        AsignarEventos(Me)
        Me.Texto()
        Configuraciones()
        Me.HabilitarBotones()
        Me.Ultimo()
    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Me.Nuevo()
    End Sub

    Private Sub cmdModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Me.Modificar()
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Me.Grabar()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Me.Cancelar()
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        ' Only user level 1 may delete. Any other level gets the refusal message.
        If UsuNivel = 1 Then
            Me.Eliminar()
        Else
            Mensaje("No puede realizar esta acción debido a que no tiene perfil de Administrador", Nothing)
        End If
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Me.Primero()
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Me.Anterior()
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Me.Siguiente()
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Me.Ultimo()
    End Sub

    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Me.Buscar()
    End Sub

    Private Sub cmdReporte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReporte.Click
        Me.infAporteRetiro()
    End Sub
    ''' <summary>
    ''' A right-click does not raise Button.Click, so this only chooses the ordering for the next
    ''' listing. An answer of "2" gives tipo 1; anything else, including an empty answer from
    ''' Cancel, gives 0.
    ''' </summary>
    Private Sub cmdReporte_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdReporte.MouseDown
        If e.Button = MouseButtons.Right Then
            Dim Respuesta As String
            Respuesta = InputBox("Ingrese el orden del reporte" & vbNewLine & "1 Orden Alfabético" & vbNewLine & "2 Orden Numerico")
            If Respuesta = "2" Then
                tipo = 1
            Else
                tipo = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enters edit state for a new retiro and proposes the next comprobante number and type.
    ''' </summary>
    Private Sub Nuevo()
        DeshabilitarBotones()
        Limpiar()
        Dim ult As String = SentAporteRetiro.UltimoNumero(EmpCodigo)
        ' For example, if UltimoNumero returns "125" this shows "126". An empty or non-numeric
        ' result makes Val return 0, giving "1".
        Me.TextBox6.Text = CStr(Val(ult) + 1)
        Me.TextBox1.Focus()

        DeshabilitarBotones()
        Me.Limpiar()
        Fecha1.Text = Now.ToShortDateString
        Dim Codigo As Long
        ' Takes the highest CODRETIRO of the company and reuses that retiro's comprobante type as
        ' the default. When Codigo is 0 or less, the type fields stay as Limpiar left them.
        Codigo = funcion.Maximo("CODRETIRO", "APORTERETIRO WHERE CODEMPRESA = " & EmpCodigo & "")
        If Codigo > 0 Then
            Me.TextBox1.Tag = funcion.Maximo("CODCOMPROBANTE", "APORTERETIRO WHERE CODRETIRO = " & Codigo & " AND CODEMPRESA = " & EmpCodigo & "")
            Me.TextBox1.Text = funcion.Descripcion_Tabla("NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "CODCOMPROBANTE", CStr(Val(Me.TextBox1.Tag)), EmpCodigo)
        End If
        Me.TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' The "&amp;Grabar Mod." caption is the flag that Grabar, Cancelar and Descontar read to tell
    ''' a modify from a new record. TextBox1 is made read-only so the comprobante type can't change
    ''' while modifying.
    ''' </summary>
    Private Sub Modificar()
        Me.TextBox1.ReadOnly = True
        DeshabilitarBotones()
        Me.cmdGrabar.Text = "&Grabar Mod."
    End Sub

    Private Sub Grabar()
        ' Each failed check focuses the missing field and exits, leaving the form in edit state
        ' with its input intact.
        If Me.TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese un Tipo de Comprobante", Nothing)
            Me.TextBox1.Focus() : Exit Sub
        End If

        If Me.TextBox6.Text.Trim = "" Then
            Mensaje("Ingrese número de comprobante", Nothing)
            Me.TextBox6.Focus() : Exit Sub
        End If

        If Me.TxtMoneda3.Text.Trim = "" Then
            Mensaje("Ingrese el Aporte a Retirar", Nothing)
            Me.TxtMoneda3.Focus() : Exit Sub
        End If

        If Me.TextBox3.Text.Trim = "" Then
            Mensaje("Ingrese un Socio", Nothing)
            Me.TextBox3.Focus() : Exit Sub
        End If

        If Me.Fecha1.FechaCadena = "" Then
            Mensaje("Ingrese la Fecha de Movimiento", Nothing)
            Me.Fecha1.Focus() : Exit Sub
        End If

        Dim importe As Decimal
        ' These assignments rely on implicit String-to-Decimal conversion, so both amount boxes
        ' must hold numbers here; empty text throws. For example, a balance of 500 with a
        ' withdrawal of 600 is refused, while 500 against 500 passes.
        Dim totalaporte As Decimal = TxtMoneda1.Text.Trim
        importe = TxtMoneda3.Text.Trim
        If totalaporte < importe Then
            Mensaje("El aporte a retirar no puede ser mayor al saldo", Nothing)
            Me.TxtMoneda3.Focus() : Exit Sub
        End If

        ' GroupBox1.Tag carries the retiro type to Insertar and Modificar: "T" for total, "P" for
        ' partial. AsignarDataBinds reads it back from TIPORETIRO to set the radio buttons.
        If Me.Total.Checked = True Then
            Me.GroupBox1.Tag = "T"

        Else
            Me.GroupBox1.Tag = "P"
        End If
        ' The caption, not a separate flag, selects insert or modify. Before inserting, the check
        ' looks up the same comprobante type and number in the company, and any count above 0
        ' means the number is taken.
        If Me.cmdGrabar.Text = "&Grabar" Then
            If Me.sentFuncion.Validar_Tabla("CODRETIRO", "APORTERETIRO", "CODCOMPROBANTE = " & Val(TextBox1.Tag) & " AND NUMCOMPROBANTE", TextBox6.Text, EmpCodigo) > 0 Then
                Mensaje("Verifique... Código ya Existe", Nothing)
                Me.TextBox6.Focus() : Exit Sub
            End If
            ' The balance and withdrawal amounts are converted with CInt, which rounds half to
            ' even: a base text of 150.5 goes as 150 and 151.5 as 152. TxtMoneda2's base text is
            ' passed unconverted.
            If Me.SentAporteRetiro.Insertar(Me.TextBox6.Text, Val(Me.TextBox1.Tag), Me.TextBox3.Tag, Me.Fecha1.FechaCadena, CInt(TxtMoneda1.TxtMonedaBase), Me.TextBox2.Text, TxtMoneda2.TxtMonedaBase, CInt(TxtMoneda3.TxtMonedaBase), Me.GroupBox1.Tag, UsuCodigo, EmpCodigo, IpMaquina, SucCodigo) Then
                Mensaje("Registro guardado correctamente", Nothing)
                ' The print prompt is offered only after a successful insert, not after a modify.
                Me.impRetiroAporte()

            Else
                Mensaje("El registro no se ha guardado", Nothing)
                Exit Sub
            End If

        Else
            ' The key for the modify is TextBox6.Tag, the CODRETIRO of the displayed record, set
            ' by AsignarDataBinds or Buscar.
            If Me.SentAporteRetiro.Modificar(Val(Me.TextBox6.Tag), Me.TextBox6.Text, Val(Me.TextBox1.Tag), Me.TextBox3.Tag, Me.Fecha1.FechaCadena, CInt(TxtMoneda1.TxtMonedaBase), Me.TextBox2.Text, TxtMoneda2.TxtMonedaBase, CInt(TxtMoneda3.TxtMonedaBase), Me.GroupBox1.Tag, UsuCodigo, EmpCodigo, IpMaquina, SucCodigo) Then
                Mensaje("Registro Modificado", Nothing)
            Else
                Mensaje("Registro no se Modificó", Nothing)
                Exit Sub
            End If
        End If
        Me.TextBox1.ReadOnly = False
        Me.HabilitarBotones()
        Me.cmdNuevo.Focus()
        ' Marks the list stale so a saved change is seen on the next navigation.
        Me.CargarDatos = True
        ' After a modify, only the caption is reset and the displayed values stay. After an
        ' insert, the list is reloaded right away and the last row is shown.
        If Me.cmdGrabar.Text = "&Grabar Mod." Then
            Me.cmdGrabar.Text = "&Grabar"
        Else
            Me.Limpiar()
            Me.VerificarDatos()

            BindingContext.Item(dtCodigo).Position = BindingContext.Item(dtCodigo).Count - 1
            Me.AsignarDataBinds()
        End If
    End Sub

    ''' <summary>
    ''' The Total option picks the report layout. The data is selected by the comprobante number and
    ''' the member number as typed.
    ''' </summary>
    Private Sub impRetiroAporte()
        If MsgBox("¿Desea imprimir solicitud Retiro de Aporte?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Retiro de Aporte") = MsgBoxResult.Yes Then
            Ver = New VerInformes
            If Me.Total.Checked = True Then
                reporte = New Reportes.impRetiroAporte_Total
                reporte.SetDataSource(informe.impRetiroAporte_Total(TextBox6.Text, Me.TextBox3.Text))
            Else
                reporte = New Reportes.impRetiroAporte
                reporte.SetDataSource(informe.impRetiroAporte(TextBox6.Text, Me.TextBox3.Text))
            End If
            ' The viewer is shown modelessly and maximized, so this form stays usable while the
            ' report is open.
            Ver.MyCrystalReportViewer1.DisplayGroupTree = False
            Ver.MyCrystalReportViewer1.ReportSource = reporte
            Ver.WindowState = FormWindowState.Maximized
            Ver.Show()
        End If
    End Sub

    ''' <summary>
    ''' Offered only after a successful Descontar, with the same comprobante and member keys as the
    ''' request report.
    ''' </summary>
    Private Sub impRetiroAporteRECIBO()
        If MsgBox("¿Desea imprimir el recibo?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Retiro de Aporte") = MsgBoxResult.Yes Then
            Ver = New VerInformes
            reporte = New Reportes.impRetiroAporteRECIBO
            reporte.SetDataSource(informe.impRetiroAporteRECIBO(TextBox6.Text, Me.TextBox3.Text))
            Ver.MyCrystalReportViewer1.DisplayGroupTree = False
            Ver.MyCrystalReportViewer1.ReportSource = reporte
            Ver.WindowState = FormWindowState.Maximized
            Ver.Show()
        End If
    End Sub

    ''' <summary>
    ''' Nothing is written. After a cancelled modify, the caption is reset and the fields are not
    ''' reloaded on that branch. After a cancelled new record, the stale list is reloaded and its
    ''' first row is shown.
    ''' </summary>
    Private Sub Cancelar()
        Me.TextBox1.ReadOnly = False
        Me.HabilitarBotones()
        Me.cmdNuevo.Focus()
        Me.CargarDatos = True
        If Me.cmdGrabar.Text = "&Grabar Mod." Then
            Me.cmdGrabar.Text = "&Grabar"
        Else
            Me.Limpiar()
            Me.VerificarDatos()
        End If
    End Sub

    Private Sub Eliminar()
        ' A Tag of 0 means no saved retiro is displayed, so nothing is asked or deleted.
        If Val(TextBox6.Tag) <> 0 Then
            Dim frmM As New frmMensaje
            frmM.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
            frmM.ShowDialog()
            ' Only a Yes from the modal confirmation continues.
            If frmM.DialogResult = DialogResult.Yes Then
                ' Besides the key, the comprobante number, member code, balance and amount are
                ' passed, with both amounts rounded by CInt as in Grabar.
                If Me.SentAporteRetiro.Eliminar(CLng(Val(TextBox6.Tag)), Me.TextBox6.Text.Trim, Me.TextBox3.Tag, CInt(TxtMoneda1.TxtMonedaBase), CInt(TxtMoneda3.TxtMonedaBase), UsuCodigo, EmpCodigo) Then
                    ' After a successful delete, the reload lands on the first row of the
                    ' refreshed list.
                    Me.Limpiar()
                    Me.CargarDatos = True
                    Me.VerificarDatos()
                    Mensaje("Registro Eliminado", Nothing)
                Else
                    Mensaje("Registro no fue Eliminado", Nothing)
                End If
            End If
        End If
        Me.cmdNuevo.Focus()
    End Sub

    ''' <summary>
    ''' Every navigation method calls VerificarDatos first, so a pending reload happens before the
    ''' position is used.
    ''' </summary>
    Private Sub Primero()
        Me.VerificarDatos()
        BindingContext.Item(dtCodigo).Position = 0
        Me.AsignarDataBinds()
    End Sub

    Private Sub Anterior()
        Me.VerificarDatos()
        ' CurrencyManager clamps Position to the valid range, so Anterior on the first row and
        ' Siguiente on the last row leave it unchanged and just redisplay it.
        BindingContext.Item(dtCodigo).Position -= 1
        Me.AsignarDataBinds()
    End Sub

    Private Sub Siguiente()
        Me.VerificarDatos()
        BindingContext.Item(dtCodigo).Position += 1
        Me.AsignarDataBinds()
    End Sub

    Private Sub Ultimo()
        VerificarDatos()
        ' Count - 1 selects the last row. On an empty list this is -1 and no row becomes current.
        BindingContext.Item(dtCodigo).Position = BindingContext.Item(dtCodigo).Count - 1
        Me.AsignarDataBinds()
    End Sub

    ''' <summary>
    ''' The search shows retiros of the company joined with member names and returns the chosen
    ''' CODRETIRO and member number through shared variables. A key of 0 is treated as no selection.
    ''' The list position does not move, so the next navigation continues from the previous row.
    ''' </summary>
    Private Sub Buscar()

        Buscar_Tabla(" APORTERETIRO ASD INNER JOIN PRESTAMOCLIENTE ASO ON ASD.CODCLIENTE = ASO.CODCLIENTE", " RTRIM(RTRIM(ASO.APELLIDO)+' '+RTRIM(ASO.NOMBRE))", "CODRETIRO", "NUMCOMPROBANTE", "Buscar Retiro Aporte", "ASD.CODRETIRO > 0 AND ASD.CODEMPRESA = ", "", "", "ASO.NUMCLIENTE", "Código Socio", "", "", "", "", "", "", "")
        If CDbl(Campo_clave_tablas) <> 0 Then
            Me.TextBox6.Tag = Campo_clave_tablas
            Me.TextBox3.Tag = Campo_numero_tablas
            Me.AsignarDataBindsBuscar(CLng(Campo_clave_tablas))
        End If
    End Sub

    ''' <summary>
    ''' Must run before bindings are re-added, because WinForms rejects a second binding to the same
    ''' control property. Clearing also leaves the last pushed values in the controls as plain
    ''' values.
    ''' </summary>
    Private Sub LimpiarDatabinds()
        Me.DataBindings.Clear()
        Me.TextBox1.DataBindings.Clear()
        Me.TextBox3.DataBindings.Clear()
        Me.TextBox6.DataBindings.Clear()
        Me.TextBox2.DataBindings.Clear()
        Me.Label5.DataBindings.Clear()
        Me.TxtMoneda1.DataBindings.Clear()
        Me.TxtMoneda2.DataBindings.Clear()
        Me.TxtMoneda3.DataBindings.Clear()
        Me.Fecha1.DataBindings.Clear()
        Me.GroupBox1.DataBindings.Clear()
        Me.cmddescontar.DataBindings.Clear()
    End Sub

    ''' <summary>
    ''' The balance is the IMPORTE of the first row of DsSaldoImporte minus the member's summed
    ''' withdrawals, and 0 when the sum reaches it or no row exists. For example, 1000 less 300
    ''' gives 700, while 1000 less 1200 leaves 0.
    ''' </summary>
    Private Sub saldoImporte()
        Dim importe As Decimal
        Dim saldos As Decimal
        Dim SumImporte As Decimal
        SumImporte = funcion.Descripcion_Tabla2("SUM(IMPORTE)", "APORTERETIRO", "CODCLIENTE", Me.TextBox3.Text, EmpCodigo)
        dtSaldo = SentAporteRetiro.DsSaldoImporte(Val(TextBox1.Tag), TextBox3.Tag)
        If dtSaldo.Rows.Count > 0 Then
            importe = CDec(dtSaldo.Rows(0)("IMPORTE"))
            If importe > SumImporte Then
                saldos = importe - SumImporte
            End If
        Else
            saldos = 0
        End If
        TxtMoneda1.TextoSQL(CStr(saldos))
        If dtSaldo.Rows.Count > 0 Then
            TxtMoneda2.Text = dtSaldo.Rows(0)("IMPORTEXMES")
        Else
            TxtMoneda2.Text = 0
        End If
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)

    End Sub

    ''' <summary>
    ''' Binding is used only to copy values. Each Add pushes the current row's value into the
    ''' control, and the final LimpiarDatabinds detaches everything, so later edits don't write back
    ''' into the tables.
    ''' </summary>
    Private Sub AsignarDataBinds()
        LimpiarDatabinds()
        ' Binding TextBox6.Tag to dtCodigo copies the current row's CODRETIRO. The detail query on
        ' the next lines reads that Tag, so this binding must come first.
        Me.TextBox6.DataBindings.Add(New Binding("Tag", dtCodigo, "CODRETIRO"))
        dtDescripcion.Rows.Clear()
        dtDescripcion = SentAporteRetiro.DsRecorrerDescripcion(Val(TextBox6.Tag))
        Me.TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "OBSERVACION"))
        Me.TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCOMPROBANTE"))
        Me.TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTIPOCOMPRO"))
        Me.TextBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCOMPROBANTE"))
        Me.TextBox3.DataBindings.Add(New Binding("tag", dtDescripcion, "CODCLIENTE"))
        Me.TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCLIENTE"))
        Me.Label5.DataBindings.Add(New Binding("Text", dtDescripcion, "CLIENTE"))
        Me.Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAMOVIMIENTO"))
        Me.TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALAPORTE"))
        Me.TxtMoneda2.DataBindings.Add(New Binding("Text", dtDescripcion, "APORTE"))
        Me.GroupBox1.DataBindings.Add(New Binding("tag", dtDescripcion, "TIPORETIRO"))
        ' Read right after binding, while GroupBox1.Tag still holds TIPORETIRO. Any value other
        ' than "T" selects Parcial.
        If GroupBox1.Tag = "T" Then
            Total.Checked = True
        Else
            Parcial.Checked = True

        End If
        Me.cmddescontar.DataBindings.Add(New Binding("tag", dtDescripcion, "RETIRO"))
        ' RETIRO 0 leaves the Descontar button usable; any other value disables it for this
        ' record.
        If cmddescontar.Tag = 0 Then
            Me.cmddescontar.Enabled = True
        Else
            Me.cmddescontar.Enabled = False
        End If

        Me.TxtMoneda3.DataBindings.Add(New Binding("Text", dtDescripcion, "IMPORTE"))
        ' Each amount box's bound text is passed to its own TextoSQL before the bindings are
        ' removed.
        Me.TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        Me.TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        Me.TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        LimpiarDatabinds()
    End Sub

    ''' <summary>
    ''' Same display as AsignarDataBinds, but it takes the CODRETIRO from the caller instead of the
    ''' list position. It therefore skips the TextBox6.Tag binding, which Buscar has already set.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)
        LimpiarDatabinds()
        dtDescripcion.Clear()
        dtDescripcion = SentAporteRetiro.DsRecorrerDescripcion(parametro)
        Me.TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "OBSERVACION"))
        Me.TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCOMPROBANTE"))
        Me.TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTIPOCOMPRO"))
        Me.TextBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCOMPROBANTE"))
        Me.TextBox3.DataBindings.Add(New Binding("tag", dtDescripcion, "CODCLIENTE"))
        Me.TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCLIENTE"))
        Me.Label5.DataBindings.Add(New Binding("Text", dtDescripcion, "CLIENTE"))
        Me.Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAMOVIMIENTO"))
        Me.TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALAPORTE"))
        Me.TxtMoneda2.DataBindings.Add(New Binding("Text", dtDescripcion, "APORTE"))
        Me.GroupBox1.DataBindings.Add(New Binding("TAG", dtDescripcion, "TIPORETIRO"))
        If GroupBox1.Tag = "T" Then
            Total.Checked = True
        Else
            Parcial.Checked = True
        End If
        Me.cmddescontar.DataBindings.Add(New Binding("tag", dtDescripcion, "RETIRO"))
        If cmddescontar.Tag = 0 Then
            Me.cmddescontar.Enabled = True
        Else
            Me.cmddescontar.Enabled = False
        End If
        Me.TxtMoneda3.DataBindings.Add(New Binding("Text", dtDescripcion, "IMPORTE"))
        Me.TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        Me.TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        Me.TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        LimpiarDatabinds()
    End Sub
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' StringCadena is the whitelist of accepted characters. Any other character ends with
        ' KeyAscii 0 and is swallowed. Enter and '*' act only if StringCadena contains them.
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox6.Focus()
            End If

            ' Code 42 is '*', which opens the comprobante-type search instead of being typed. A
            ' nonzero key from the search fills the type code and number.
            If KeyAscii = 42 Then
                Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
                If CDbl(Campo_clave_tablas) <> 0 Then
                    Me.TextBox1.Tag = Campo_clave_tablas
                    Me.TextBox1.Text = Campo_numero_tablas
                End If
                KeyAscii = 0
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        ' The arrow keys follow a fixed field order: TextBox1, TextBox6, Fecha1, TextBox3,
        ' TxtMoneda1, TxtMoneda2, TxtMoneda3, TextBox2, then cmdGrabar. Up from TextBox1 wraps to
        ' TextBox2.
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox2.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox6.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub infAporteRetiro()
        Ver = New VerInformes
        reporte = New Reportes.infAporteRetiro
        ' The listing uses the ordering chosen through the right-click on cmdReporte.
        reporte.SetDataSource(informe.infAporteRetiro(tipo))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Dim iSaldo As Integer
        Dim iSaldoxMes As Integer
        ' The member number in TextBox3 is looked up and its name shown in Label5; the lookup's
        ' message text goes to Mensaje.
        Mensaje(funcion.descripcion_rango(TextBox3, Label5, "NUMCLIENTE", "PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE))", EmpCodigo), Nothing)

        If Me.TextBox3.Text <> "" Then
            ' Replaces the Tag with the CODCLIENTE found for the typed member number, even if a
            ' search had already set it.
            Me.TextBox3.Tag = funcion.Validar_Tabla("codcliente", "prestamocliente", "numcliente", Me.TextBox3.Text, EmpCodigo)
        End If

        ' The balance and monthly contribution are loaded only when a comprobante number is also
        ' present. CInt rounds the scalar results to whole numbers, so 120.5 becomes 120.
        If Me.TextBox6.Text <> "" And Me.TextBox3.Text <> "" Then
            iSaldo = CInt(funcion.ExecuteScalar("SELECT TOTALAPORTE FROM PRESTAMOCLIENTE WHERE CODCLIENTE = " & Val(Me.TextBox3.Tag) & " "))
            iSaldoxMes = CInt(funcion.ExecuteScalar("SELECT APORTE FROM PRESTAMOCLIENTE WHERE CODCLIENTE = " & Val(Me.TextBox3.Tag) & " "))
            TxtMoneda1.TextoSQL(CStr(iSaldo))
            TxtMoneda2.TextoSQL(CStr(iSaldoxMes))
        End If
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox6.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TxtMoneda1.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda1.Focus()
            End If

            ' '*' opens the member search, which fills the code, number and name at once. Leaving
            ' the box still triggers the Validated lookup above.
            If KeyAscii = 42 Then
                Buscar_Tabla("PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "CODCLIENTE", "NUMCLIENTE", "Buscar Socio", "", "", "", "", "", "", "", "", "", "", "", "")
                If CDbl(Campo_clave_tablas) <> 0 Then
                    Me.TextBox3.Tag = Campo_clave_tablas
                    Me.TextBox3.Text = Campo_numero_tablas
                    Me.Label5.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub Fecha1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.TextChanged

    End Sub

    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        ' The date control's own message text is passed to Mensaje when the field is left.
        Mensaje(Me.Fecha1.Mensaje, Nothing)
    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox6.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox3.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' No whitelist here. '*' shows the date control's message but is not marked handled, so the
    ''' control still receives it.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Me.TextBox3.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(Me.Fecha1.Mensaje, Nothing)
        End If
    End Sub

    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        ' Checked only in edit state, and only once a comprobante type is chosen, because the
        ' range depends on that type.
        If Not cmdGrabar.Enabled Then Exit Sub
        If Me.TextBox1.Text = "" Then Exit Sub

        ' The number must fall within the range for this branch, machine, type and company. On
        ' failure, the type is cleared and focus returns to it, while the typed number is kept.
        If Not SentAporteRetiro.ValidarNumero(Me.TextBox6.Text, SucCodigo, IpMaquina, Val(TextBox1.Tag), EmpCodigo) Then
            Mensaje("El Número ingresado no está dentro del rango asignado", WinPopup1)
            Me.TextBox1.Text = ""
            Me.TextBox1.Focus()
            Exit Sub
        End If
    End Sub
    Private Sub TextBox6_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged

    End Sub
    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox1.Focus()
                e.Handled = True
            Case Keys.Down
                Me.Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' A fixed whitelist of digits, backspace (8) and carriage return, so the comprobante
        ' number can't contain other characters.
        If InStr("0123456789" & Chr(8) & vbCr, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.Fecha1.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub TxtMoneda1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda1.TextChanged
    End Sub
    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox3.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TxtMoneda2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.TxtMoneda2.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        ' The label is created only to satisfy the validation call; the description it receives is
        ' never shown.
        Dim lblDescripcion As New Label

        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox1, lblDescripcion, "CODCOMPROBANTE", "TIPOCOMPROBANTE", "DESCOMPROBANTE", "NUMTIPOCOMPRO", EmpCodigo), WinPopup1)
        Dim Ult As String
        ' In either edit state, this replaces TextBox6 with the next number from the range each
        ' time TextBox1 is validated with a type. An empty result means no range is defined, so
        ' both fields are cleared.
        If Me.cmdGrabar.Enabled And Me.TextBox1.Text <> "" Then
            Ult = SentAporteRetiro.UltimoNumeros(SucCodigo, IpMaquina, Val(TextBox1.Tag), EmpCodigo)
            If Ult = "" Then
                Mensaje("Debe definir el rango de comprobante", WinPopup1)
                TextBox1.Text = ""
                TextBox6.Text = ""
                TextBox1.Focus()
            Else
                ' Val drops leading zeros: a last number of "0045" gives "46".
                TextBox6.Text = CStr(Val(Ult) + 1)
            End If
        End If
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda3.Focus()
                e.Handled = True
            Case Keys.Down
                Me.cmdGrabar.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.cmdGrabar.Focus()
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda2.TextChanged
    End Sub

    Private Sub TxtMoneda2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.TxtMoneda3.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TxtMoneda1.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TxtMoneda3.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TxtMoneda2.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.TextBox2.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda3.TextChanged

    End Sub

    Private Sub TxtMoneda3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda3.Validated
        ' Validated runs after focus has already moved, so this only warns and pulls focus back
        ' without blocking. For example, a balance of 500 and a withdrawal of 600 triggers it.
        ' Grabar repeats the check before saving.
        If CDec(Me.TxtMoneda1.TxtMonedaBase.Trim) < CDec(Me.TxtMoneda3.TxtMonedaBase.Trim) Then
            Mensaje("El Aporte a Retirar no puede ser mayor al saldo del aporte", Nothing)
            Me.TxtMoneda3.Focus()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Reprints the request for the displayed comprobante number and member.
        impRetiroAporte()
    End Sub

    Private Sub cmddescontar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmddescontar.Click
        Descontar()
    End Sub
    ''' <summary>
    ''' Checks only the comprobante type and number, then sends the same values as Insertar except
    ''' the total/partial type. Success offers the receipt and ends like Grabar: back to browse
    ''' state with the list marked stale.
    ''' </summary>
    Private Sub Descontar()
        If Me.TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese un Tipo de Comprobante", Nothing)
            Me.TextBox1.Focus() : Exit Sub
        End If
        If Me.TextBox6.Text.Trim = "" Then
            Mensaje("Ingrese numero de comprobante", Nothing)
            Me.TextBox6.Focus() : Exit Sub
        End If

        If Me.SentAporteRetiro.Descontar(Me.TextBox6.Text, Val(Me.TextBox1.Tag), Me.TextBox3.Tag, Me.Fecha1.FechaCadena, CInt(TxtMoneda1.TxtMonedaBase), Me.TextBox2.Text, TxtMoneda2.TxtMonedaBase, CInt(TxtMoneda3.TxtMonedaBase), UsuCodigo, EmpCodigo, IpMaquina, SucCodigo) Then
            Mensaje("Registró Proceso correctamente", Nothing)
            Me.impRetiroAporteRECIBO()
        Else
            Mensaje("El registro no se ha Procesado", Nothing)
            Exit Sub
        End If
        Me.TextBox1.ReadOnly = False
        Me.HabilitarBotones()
        Me.cmdNuevo.Focus()
        Me.CargarDatos = True
        ' Outside a modify, the refreshed list moves to its last row and shows it, exactly as
        ' after an insert.
        If Me.cmdGrabar.Text = "&Grabar Mod." Then
            Me.cmdGrabar.Text = "&Grabar"
        Else
            Me.Limpiar()
            Me.VerificarDatos()

            BindingContext.Item(dtCodigo).Position = BindingContext.Item(dtCodigo).Count - 1
            Me.AsignarDataBinds()
        End If
    End Sub
End Class
End Namespace
