' Keeps a form for issued orders, one record at a time. A list of order numbers (dtCodigo) drives
' first, previous, next and last navigation. For each position, the detail row is fetched into
' dtDescripcion and copied into the edit controls. The caption of cmdGrabar doubles as the mode
' flag: "&Grabar" means insert and "&Grabar Mod." means update, and both Grabar and Cancelar read
' it. CargarDatos marks the list as stale so that VerificarDatos reloads it on the next navigation
' or save. Window state and gradient colors are read from an XML settings file at load and written
' back at close, and a saved order can be previewed or printed as a report.
Namespace Prestamos
Partial Public Class OrdenEmitida

    ''' <summary>
    ''' Data-access object behind every read and write of orders here: the number list, the detail
    ''' row, the next number, and insert, update and delete.
    ''' </summary>
    Private SentOrdenEmitida As New SentOrdenEmitida.OrdenEmitida

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' One row per order of the current company, holding NROORDEN. Its binding manager's Position
    ''' is the record the form is on.
    ''' </summary>
    Dim dtCodigo As DataTable
    ''' <summary>
    ''' Detail of the single order shown, refetched by NROORDEN each time the position changes or a
    ''' search picks an order.
    ''' </summary>
    Dim dtDescripcion As DataTable
    ''' <summary>
    ''' True means dtCodigo must be reloaded before the next use. VerificarDatos reloads it and
    ''' clears the flag, and saving, cancelling and deleting set it again.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' Decimal places applied to the amount box and passed to the report query.
    ''' </summary>
    Dim canDecimales As Integer
    ''' <summary>
    ''' Color names captured when the gradient colors change; _Closing writes them back under the
    ''' form's Color1 and Color2 keys.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String
    ''' <summary>
    ''' Sort order for the list report: 1 when the user typed "2" on a right click of cmdReporte,
    ''' otherwise 0.
    ''' </summary>
    Dim tipo As Byte
    ''' <summary>
    ''' Result of the comprobante lookup, used both by Insertar and by the printer lookup in
    ''' ImprimirComprobante.
    ''' </summary>
    Dim comprobanteFactura As String
    Dim nomImpresora As String = ""
    ''' <summary>
    ''' Repaints so the gradient shows the new color at once, then keeps each color's name in the
    ''' form Color.FromName can read back at the next load.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Fills the whole client area with a diagonal gradient from the top-left color to the
    ''' bottom-right color. The empty Catch skips painting when the brush cannot be built, for
    ''' example when the client area has zero width or height while minimized.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim Brocha As Brush
        Try
            Brocha = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(Brocha, Me.ClientRectangle)
        Catch
        Finally
            ' The brush is disposed on every path, including when FillRectangle fails.
            If Not Brocha Is Nothing Then
                Brocha.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' A resize needs a full repaint because the gradient is computed from the whole client
    ''' rectangle, not only the newly exposed part.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Settings come from ElriVo.xml beside the executable. Entries are &lt;add&gt; elements under
    ''' configuration/Usuario keyed by the form's Name. The plain key holds "1" for maximized and
    ''' anything else for normal. Keys with Color1 and Color2 appended hold color names for
    ''' Color.FromName. A missing file or section makes Load throw.
    ''' </summary>
    Private Sub Configuraciones()
        Dim MyAssembly As System.Reflection.Assembly
        MyAssembly = System.Reflection.Assembly.GetExecutingAssembly()
        ' Variable para manipular el archivo de configuración.
        Dim MyFileInfo As System.IO.FileInfo

        MyFileInfo = New System.IO.FileInfo(System.IO.Path.GetDirectoryName(MyAssembly.Location) + "\ElriVo.xml")

        Dim objDoc As New System.Xml.XmlDocument
        objDoc.Load(MyFileInfo.FullName)
        Dim objNod As System.Xml.XmlNode
        Dim objChildNod As System.Xml.XmlNode
        objNod = objDoc("configuration")
        ' Settings keys are compared against this form's Name, so renaming the form disconnects it
        ' from its saved entries.
        For Each objChildNod In objNod("Usuario")
            If objChildNod.Name = "add" Then
                If objChildNod.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then 'Le Esta diciendo Que busque el Objeto que sea Igual a la ventana activa
                    If objChildNod.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If objChildNod.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    Me.TopLeftColor.Color = System.Drawing.Color.FromName(objChildNod.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If objChildNod.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    Me.BottomRightColor.Color = System.Drawing.Color.FromName(objChildNod.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Mirrors Configuraciones: it reloads the same file, overwrites the values of the matching
    ''' keys and saves. It only updates existing &lt;add&gt; entries; a key absent from the file is
    ''' not created.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim MyAssembly As System.Reflection.Assembly
        MyAssembly = System.Reflection.Assembly.GetExecutingAssembly()
        ' Variable para manipular el archivo de configuración.
        Dim MyFileInfo As System.IO.FileInfo
        MyFileInfo = New System.IO.FileInfo(System.IO.Path.GetDirectoryName(MyAssembly.Location) + "\ElriVo.xml")
        Dim objDoc As New System.Xml.XmlDocument
        objDoc.Load(MyFileInfo.FullName)
        Dim objNod, objChildNod As System.Xml.XmlNode
        objNod = objDoc("configuration")
        For Each objChildNod In objNod("Usuario")
            If objChildNod.Name = "add" Then
                If objChildNod.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' A minimized window is stored as "0", so it reopens in the normal state.
                    If Me.WindowState = FormWindowState.Maximized Then
                        objChildNod.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        objChildNod.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If objChildNod.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    objChildNod.Attributes.GetNamedItem("value").Value = Color1
                End If
                If objChildNod.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    objChildNod.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' Saving rewrites the whole settings file, including entries that belong to other forms.
        objDoc.Save(MyFileInfo.FullName)  'Aqui Guardamos el Archivo
    End Sub
    ''' <summary>
    ''' Escape (code 27) closes the form. Texto attaches this to the form's KeyPress with AddHandler
    ''' rather than Handles.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Select Case KeyAscii
            Case 27
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Browse state: editing buttons and navigation are available, and save and cancel are not.
    ''' DeshabilitarBotones sets exactly the opposite state while a record is being edited.
    ''' </summary>
    Private Sub HabilitarBotones()
        Me.cmdNuevo.Enabled = True
        Me.cmdModificar.Enabled = True
        Me.cmdGrabar.Enabled = False
        Me.cmdCancelar.Enabled = False
        Me.cmdEliminar.Enabled = True
        Me.cmdBuscar.Enabled = True
        Me.cmdPrimero.Enabled = True
        Me.cmdAnterior.Enabled = True
        Me.cmdSiguiente.Enabled = True
        Me.cmdUltimo.Enabled = True
        Me.cmdReporte.Enabled = True


    End Sub

    Private Sub DeshabilitarBotones()
        Me.cmdNuevo.Enabled = False
        Me.cmdModificar.Enabled = False
        Me.cmdGrabar.Enabled = True
        Me.cmdCancelar.Enabled = True
        Me.cmdEliminar.Enabled = False
        Me.cmdBuscar.Enabled = False
        Me.cmdPrimero.Enabled = False
        Me.cmdAnterior.Enabled = False
        Me.cmdSiguiente.Enabled = False
        Me.cmdUltimo.Enabled = False
        Me.cmdReporte.Enabled = False
    End Sub

    ''' <summary>
    ''' Reloads the order-number list only when CargarDatos is set, then shows the row at the
    ''' binding position. A freshly loaded table gets a new binding manager, so the display starts
    ''' at its first row. It requires Texto to have created dtCodigo first, because Rows.Clear is
    ''' called on it before the reload.
    ''' </summary>
    Private Sub VerificarDatos()
        If CargarDatos Then
            Me.dtCodigo.Rows.Clear()
            dtCodigo = SentOrdenEmitida.DsRecorrerCodigo(Principal.EmpCodigo)
            AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub

    ''' <summary>
    ''' Tag 0 on TextBox1 means no stored order is loaded, and Eliminar relies on that. Both dates
    ''' are reset and then set to today's short date.
    ''' </summary>
    Private Sub Limpiar()
        Me.TextBox1.Tag = 0
        Me.TextBox1.Text = ""
        Me.TextBox3.Text = ""
        Me.TextBox6.Text = ""
        Me.Label5.Text = ""
        Me.Label17.Text = ""
        Me.TxtMoneda1.ResetText()
        Me.Fecha1.ResetText()
        Me.Fecha3.ResetText()
        Me.Fecha1.Text = Now.ToShortDateString
        Me.Fecha3.Text = Now.ToShortDateString

    End Sub

    ''' <summary>
    ''' Creates the two working tables and sets captions, tooltips and the Escape handler. _Load
    ''' must call it before VerificarDatos.
    ''' </summary>
    Private Sub Texto()
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        Me.Label1.Text = "Nro Orden"
        Me.Label6.Text = "Socio*"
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
        AddHandler Me.KeyPress, AddressOf Salir

    End Sub


    ''' <summary>
    ''' Order matters: Texto builds dtCodigo before VerificarDatos uses it, and Configuraciones
    ''' applies the saved window state and colors before the first record is shown.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Limpiar()
        AsignarEventos(Me)
        Texto()
        Configuraciones()
        HabilitarBotones()
        VerificarDatos()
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

    Private Sub cmdReporte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReporte.Click
        ' The query filters on the code it selects, so it returns 8 when that TIPOCOMPROBANTE row
        ' exists.
        comprobanteFactura = funcion.ExecuteScalar("SELECT CODCOMPROBANTE FROM TIPOCOMPROBANTE WHERE CODCOMPROBANTE = 8") 'Codigo del Comprobante ORDEN EMITIDA
        ImprimirComprobante()
    End Sub

    ''' <summary>
    ''' A right click on the report button only chooses the sort order; the left-click Click handler
    ''' still does the printing. Any answer other than "2" selects alphabetical order (tipo 0).
    ''' </summary>
    Private Sub cmdReporte_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdReporte.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim Varible As String
            Varible = InputBox("Ingrese el orden del reporte" + vbCrLf + "1 Orden Alfabético" + vbCrLf + "2 Orden Numerico")
            If Varible = "2" Then
                tipo = 1
            Else : tipo = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' Proposes the next order number as the last stored number plus one. For example, "41" gives
    ''' 42; an empty result gives Val("") = 0, so the proposal is 1.
    ''' </summary>
    Private Sub Nuevo()
        DeshabilitarBotones()
        Limpiar()
        Dim comprobante As String = funcion.ExecuteScalar("SELECT CODCOMPROBANTE FROM TIPOCOMPROBANTE WHERE CODCOMPROBANTE = 8") 'Codigo del Comprobante ORDEN EMITIDA
        Dim Num As String = SentOrdenEmitida.UltimoNumero(SucCodigo, IpMaquina, CType(comprobante, Long), EmpCodigo)
        Me.TextBox1.Text = Val(Num) + 1
        Me.TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' The order number is locked while editing, and the save button caption switches Grabar into
    ''' update mode.
    ''' </summary>
    Private Sub Modificar()
        Me.TextBox1.ReadOnly = True
        DeshabilitarBotones()
        Me.cmdGrabar.Text = "&Grabar Mod."
    End Sub

    ''' <summary>
    ''' Required fields are checked in screen order and focus goes to the first empty one. The
    ''' client and supplier are saved through the Tag values set by their Validated and search
    ''' handlers, not through the visible numbers.
    ''' </summary>
    Private Sub Grabar()
        If Me.TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese un código")
            Me.TextBox1.Focus()
            Exit Sub
        End If
        If Me.TextBox6.Text.Trim = "" Then
            Mensaje("Ingrese un Codigo del Negocio")
            Me.TextBox6.Focus()
            Exit Sub
        End If
        If Me.TextBox3.Text.Trim = "" Then
            Mensaje("Ingrese un Socio")
            Me.TextBox3.Focus()
            Exit Sub
        End If

        If Me.Fecha1.FechaCadena = "" Then
            Mensaje("Ingrese la Fecha de Emisión")
            Me.Fecha1.Focus()
            Exit Sub
        End If
        comprobanteFactura = funcion.ExecuteScalar("SELECT CODCOMPROBANTE FROM TIPOCOMPROBANTE WHERE CODCOMPROBANTE = 8") 'Codigo del Comprobante ORDEN EMITIDA
        ' The caption decides the operation: "&Grabar" inserts, and Modificar's "&Grabar Mod."
        ' updates the order whose key is in TextBox1.Tag.
        If Me.cmdGrabar.Text = "&Grabar" Then
            If SentOrdenEmitida.Insertar(Me.TextBox1.Text, Me.TextBox3.Tag, Me.Fecha1.FechaCadena, Me.TextBox6.Tag, _
            Me.TxtMoneda1.TxtMonedaBase, Me.Fecha3.FechaCadena, UsuCodigo, EmpCodigo, IpMaquina, SucCodigo, comprobanteFactura) = True Then
                Mensaje("Registro guardado correctamente")
                If MsgBox("¿Desea imprimir la Orden de Credito?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Ingreso") = vbYes Then
                    ImprimirComprobante()
                End If
            Else
                Mensaje("El registro no se ha guardado")
                ' On failure the form stays in edit mode, so the user can correct the data and
                ' save again.
                Exit Sub
            End If
        Else
            If SentOrdenEmitida.Modificar(CType(Val(Me.TextBox1.Tag), Long), Me.TextBox1.Text, _
            Me.TextBox3.Tag, Me.Fecha1.FechaCadena, Me.TextBox6.Tag, Me.TxtMoneda1.TxtMonedaBase, _
            Me.Fecha3.FechaCadena, UsuCodigo, EmpCodigo) = True Then
                Mensaje("Registro Modificado")
            Else
                Mensaje("Registro No se Modifico")
                Exit Sub
            End If
        End If
        Me.TextBox1.ReadOnly = False
        HabilitarBotones()
        Me.cmdNuevo.Focus()
        ' The list is marked stale so it includes the insert or change the next time it is used.
        CargarDatos = True
        ' After an update, only the caption is restored and the edited values stay on screen.
        ' After an insert, the list is reloaded and the last row of the reloaded list is shown.
        If Me.cmdGrabar.Text = "&Grabar Mod." Then
            Me.cmdGrabar.Text = "&Grabar"
        Else
            Limpiar()
            VerificarDatos()
            BindingContext.Item(dtCodigo).Position = BindingContext.Item(dtCodigo).Count - 1
            AsignarDataBinds()
        End If
    End Sub

    ''' <summary>
    ''' Reads the printer configured for this branch, comprobante and machine IP from DETPC. A
    ''' lookup error is shown and the report still opens, with whatever printer name was kept from
    ''' before.
    ''' </summary>
    Private Sub ImprimirComprobante()
        '----Determinar Impresora del Reporte-----------------------------
        Try
            nomImpresora = funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & SucCodigo & " AND CODCOMPROBANTE = " & comprobanteFactura & " AND IP", IpMaquina, EmpCodigo)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        '-----------------------------------------------------------------
        Call ImpfacturaCopia(nomImpresora)
    End Sub
    ''' <summary>
    ''' Prints one copy of the current order straight to the given printer. In PrintToPrinter, false
    ''' means uncollated, and a page range of 0 to 0 prints every page.
    ''' </summary>
    Public Sub Impfactura(ByVal nomImpresora As String)
        Dim sistema As New Funcion.Sistema
        Dim informes As New TalnoTec.Informes
        Dim ubicacion, conta As String
        ubicacion = sistema.AppPath(False)
        Try
            ' When the application path ends in "bin", the last four characters ("\bin") are cut
            ' so the schema is read from the parent folder. For example, "...\App\bin" becomes
            ' "...\App\DsBalance.xsd". A path shorter than three characters makes Substring throw,
            ' and the empty Finally does not catch it.
            conta = ubicacion.Substring(ubicacion.Length - 3, 3)
            If conta = "bin" Then
                ubicacion = ubicacion.Substring(0, ubicacion.Length - 4)
            End If
        Finally
        End Try
        Prestamos.reporte = New Reportes.impOrdenEmitida_DETALLE
        ubicacion = ubicacion + "\DsBalance.xsd"
        ' CType on TextBox1.Text throws if the order number box is empty or not numeric.
        Prestamos.reporte.SetDataSource(informes.impOrdenEmitida(ubicacion, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, CType(Me.TextBox1.Text, Long), canDecimales))



        '------Impresora por el cual se va a imprimir---------------------
        Prestamos.reporte.PrintOptions.PrinterName = nomImpresora
        '-----------------------------------------------------------------
        Prestamos.reporte.PrintToPrinter(1, False, 0, 0)

    End Sub
    ''' <summary>
    ''' Builds the same report as Impfactura but opens it maximized in the shared viewer form
    ''' instead of sending it to a printer.
    ''' </summary>
    Public Sub ImpfacturaCopia(ByVal nomImpresora As String)
        Dim sistema As New Funcion.Sistema
        Dim informes As New TalnoTec.Informes
        Dim ubicacion, conta As String
        Prestamos.Ver = New VerInformes
        ubicacion = sistema.AppPath(False)
        Try
            conta = ubicacion.Substring(ubicacion.Length - 3, 3)
            If conta = "bin" Then
                ubicacion = ubicacion.Substring(0, ubicacion.Length - 4)
            End If
        Finally
        End Try
        Prestamos.reporte = New Reportes.impOrdenEmitida_DETALLE
        ubicacion = ubicacion + "\DsBalance.xsd"
        Prestamos.reporte.SetDataSource(informes.impOrdenEmitida(ubicacion, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, CType(Me.TextBox1.Text, Long), canDecimales))

        Prestamos.Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Prestamos.Ver.MyCrystalReportViewer1.ReportSource = Prestamos.reporte
        Prestamos.Ver.WindowState = FormWindowState.Maximized
        Prestamos.Ver.Show()

    End Sub


    ''' <summary>
    ''' Leaves edit mode. Cancelling an update keeps the values on screen and only restores the
    ''' caption. Cancelling a new record clears the form, and because CargarDatos is true,
    ''' VerificarDatos reloads the list and shows its first row.
    ''' </summary>
    Private Sub Cancelar()
        Me.TextBox1.ReadOnly = False
        HabilitarBotones()
        Me.cmdNuevo.Focus()
        CargarDatos = True
        If Me.cmdGrabar.Text = "&Grabar Mod." Then
            Me.cmdGrabar.Text = "&Grabar"
        Else
            Limpiar()
            VerificarDatos()
        End If
    End Sub

    ''' <summary>
    ''' Does nothing when Tag is 0, meaning no stored order is loaded. Otherwise it asks for
    ''' confirmation, deletes by the stored key, and reloads the list.
    ''' </summary>
    Private Sub Eliminar()
        If Val(Me.TextBox1.Tag) = 0 Then
        Else
            Dim m As New frmMensaje
            m.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
            m.ShowDialog()
            If m.DialogResult = DialogResult.Yes Then
                If SentOrdenEmitida.Eliminar(CType(Val(Me.TextBox1.Tag), Long), Me.TextBox1.Text, Me.TextBox3.Text, UsuCodigo, EmpCodigo) = True Then
                    Limpiar()
                    CargarDatos = True
                    VerificarDatos()
                    Mensaje("Registro Eliminado")
                Else
                    Mensaje("Registro no fue Eliminado")
                End If
            End If
        End If
        Me.cmdNuevo.Focus()
    End Sub

    ''' <summary>
    ''' The four navigation methods first make sure the list is current, then move the binding
    ''' position and redisplay. The binding manager clamps Position to the rows that exist, so
    ''' Anterior on the first row and Siguiente on the last stay where they are.
    ''' </summary>
    Private Sub Primero()
        VerificarDatos()
        BindingContext.Item(dtCodigo).Position = 0
        AsignarDataBinds()
    End Sub

    Private Sub Anterior()
        VerificarDatos()
        BindingContext.Item(dtCodigo).Position = BindingContext.Item(dtCodigo).Position - 1
        AsignarDataBinds()
    End Sub

    Private Sub Siguiente()
        VerificarDatos()
        BindingContext.Item(dtCodigo).Position = BindingContext.Item(dtCodigo).Position + 1
        AsignarDataBinds()
    End Sub

    Private Sub Ultimo()
        VerificarDatos()
        BindingContext.Item(dtCodigo).Position = BindingContext.Item(dtCodigo).Count - 1
        AsignarDataBinds()
    End Sub

    ''' <summary>
    ''' Opens the shared search over orders joined to clients, limited by calendar year to the
    ''' current year and the five before it. The condition ends at "PS.CODEMPRESA = ", so
    ''' Buscar_TablaCopia has to supply the company value. A selection is signalled by a nonzero
    ''' Campo_clave_tablas, and Campo_numero_tablas is taken as the order key.
    ''' </summary>
    Private Sub Buscar()
        Buscar_TablaCopia("ORDENEMITIDA PS INNER JOIN PRESTAMOCLIENTE CL ON PS.CODCLIENTE = CL.CODCLIENTE", "LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE))", "PS.CODCLIENTE", "CONVERT(VARCHAR(18), PS.NROORDEN)", "Buscar Ordenes Emitidas", "PS.CODCLIENTE > 0 AND YEAR(PS.FECHAEMI) >= (YEAR(GETDATE()) - 5) AND PS.CODEMPRESA = ", "", "", "CONVERT(VARCHAR, FECHAEMI, 103)", "FECHA", "", "", "", "", "", "", "")
        If Campo_clave_tablas <> 0 Then
            Me.TextBox1.Tag = Campo_numero_tablas
            AsignarDataBindsBuscar(CType(Campo_numero_tablas, Long))
        End If
    End Sub

    ''' <summary>
    ''' Removes every binding the two DataBinds methods add, including any on the form itself, so
    ''' that bindings do not accumulate.
    ''' </summary>
    Private Sub LimpiarDatabinds()
        Me.DataBindings.Clear()
        Me.TextBox1.DataBindings.Clear()
        Me.TextBox3.DataBindings.Clear()
        Me.TextBox6.DataBindings.Clear()
        Me.Label5.DataBindings.Clear()
        Me.Label17.DataBindings.Clear()
        Me.TxtMoneda1.DataBindings.Clear()
        Me.Fecha1.DataBindings.Clear()
        Me.Fecha3.DataBindings.Clear()
    End Sub

    ''' <summary>
    ''' Binds TextBox1.Tag to the current dtCodigo row to read that row's NROORDEN, fetches the
    ''' matching detail, and copies its columns into the controls. The final LimpiarDatabinds
    ''' detaches everything, leaving the controls holding plain values that can be edited without
    ''' writing back into the tables.
    ''' </summary>
    Private Sub AsignarDataBinds()
        LimpiarDatabinds()
        Me.TextBox1.DataBindings.Add(New System.Windows.Forms.Binding("Tag", Me.dtCodigo, "NROORDEN"))
        Me.dtDescripcion.Rows.Clear()
        ' This line depends on the Tag binding above having already pushed the current order
        ' number into the control.
        Me.dtDescripcion = SentOrdenEmitida.DsRecorrerDescripcion(CType(Val(Me.TextBox1.Tag), Long))
        Me.TextBox1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dtDescripcion, "NROORDEN"))
        Me.TextBox3.DataBindings.Add(New System.Windows.Forms.Binding("tag", Me.dtDescripcion, "CODCLIENTE"))
        Me.TextBox3.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dtDescripcion, "NUMCLIENTE"))
        Me.Label5.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dtDescripcion, "CLIENTE"))
        Me.Fecha1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dtDescripcion, "FECHAEMISION"))
        Me.Fecha3.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dtDescripcion, "VALIDEZ"))
        Me.TextBox6.DataBindings.Add(New System.Windows.Forms.Binding("tag", Me.dtDescripcion, "CODPROVEEDOR"))
        Me.TextBox6.DataBindings.Add(New System.Windows.Forms.Binding("text", Me.dtDescripcion, "NUMPROVEEDOR"))
        Me.Label17.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dtDescripcion, "NOMBREPROVEE"))
        Me.TxtMoneda1.TxtMonedaDecimales = canDecimales
        Me.TxtMoneda1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dtDescripcion, "IMPORTE"))
        ' Passes the bound amount text to the amount control's own formatting before the binding
        ' is removed.
        Me.TxtMoneda1.TextoSQL(Me.TxtMoneda1.Text)

        LimpiarDatabinds()
    End Sub

    ''' <summary>
    ''' Same as AsignarDataBinds, but the detail comes from an order key chosen in a search instead
    ''' of the current list position. The list position is therefore left unchanged.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)
        LimpiarDatabinds()
        dtDescripcion.Clear()
        Me.dtDescripcion = SentOrdenEmitida.DsRecorrerDescripcion(parametro)
        Me.TextBox1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dtDescripcion, "NROORDEN"))
        Me.TextBox3.DataBindings.Add(New System.Windows.Forms.Binding("tag", Me.dtDescripcion, "CODCLIENTE"))
        Me.TextBox3.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dtDescripcion, "NUMCLIENTE"))
        Me.Label5.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dtDescripcion, "CLIENTE"))
        Me.Fecha1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dtDescripcion, "FECHAEMISION"))
        Me.Fecha3.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dtDescripcion, "VALIDEZ"))
        Me.TextBox6.DataBindings.Add(New System.Windows.Forms.Binding("tag", Me.dtDescripcion, "CODPROVEEDOR"))
        Me.TextBox6.DataBindings.Add(New System.Windows.Forms.Binding("text", Me.dtDescripcion, "NUMPROVEEDOR"))
        Me.Label17.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dtDescripcion, "NOMBREPROVEE"))
        Me.TxtMoneda1.TxtMonedaDecimales = canDecimales
        Me.TxtMoneda1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dtDescripcion, "IMPORTE"))
        Me.TxtMoneda1.TextoSQL(Me.TxtMoneda1.Text)

        LimpiarDatabinds()
    End Sub

    ''' <summary>
    ''' Characters not found in StringCadena are swallowed by marking the event handled. Enter moves
    ''' on to the client field.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = CShort(0)
        Else
            If KeyAscii = 13 Then
                Me.TextBox3.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Filters keys the same way, and Enter jumps to the save button.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = CShort(0)
        Else
            If KeyAscii = 13 Then
                Me.cmdGrabar.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The Up and Down arrows move focus around a fixed cycle: TextBox1, TextBox3, Fecha1,
    ''' TextBox6, TxtMoneda1, Fecha3, then the save button. Up from TextBox1 wraps around to Fecha3.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.Fecha3.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox3.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox1.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Opens the list report of issued orders, sorted by tipo, in the shared viewer window.
    ''' </summary>
    Private Sub infOrdenEmitida()
        Prestamos.Ver = New VerInformes
        Prestamos.reporte = New Reportes.infOrdenEmitida
        Prestamos.reporte.SetDataSource(informe.infOrdenEmitida(tipo))
        Prestamos.Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Prestamos.Ver.MyCrystalReportViewer1.ReportSource = Prestamos.reporte
        Prestamos.Ver.WindowState = FormWindowState.Maximized
        Prestamos.Ver.Show()
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    ''' <summary>
    ''' Shows whatever message the range lookup returns, then stores the client key matching the
    ''' typed number in Tag, which Grabar saves. Quotes are doubled for the SQL literal, so O'Neil
    ''' is searched as O''Neil.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Mensaje(funcion.descripcion_rango(Me.TextBox3, Me.Label5, "NUMCLIENTE", "PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE))", EmpCodigo))
        Me.TextBox3.Tag = funcion.ExecuteScalar("SELECT CODCLIENTE FROM PRESTAMOCLIENTE WHERE NUMCLIENTE = '" & Replace(Me.TextBox3.Text, "'", "''") & "' ")

    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox1.Focus()
                e.Handled = True
            Case Keys.Down
                Me.Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Beyond filtering and the Enter key, '*' (code 42) opens the client search. A pick fills the
    ''' key, the number and the name. The '*' itself is never typed into the box.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = CShort(0)
        Else
            If KeyAscii = 13 Then
                Me.Fecha1.Focus()
            End If
            If KeyAscii = 42 Then
                Buscar_Tabla("PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "CODCLIENTE", "NUMCLIENTE", "Buscar Socio", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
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
        Mensaje(Me.Fecha1.Mensaje)
    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox3.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox6.Focus()
                e.Handled = True
        End Select
    End Sub


    ''' <summary>
    ''' Dates are not filtered here. Enter moves on, and '*' shows the date control's own message.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Me.TextBox6.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(Me.Fecha1.Mensaje)
        End If
    End Sub

    ''' <summary>
    ''' Works like the client lookup, but against PROVEEDOR: Label17 gets the name, and Tag gets the
    ''' supplier key that Grabar saves.
    ''' </summary>
    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        Mensaje(funcion.descripcion_rango(Me.TextBox6, Me.Label17, "NUMPROVEEDOR", "PROVEEDOR", "LTRIM(RTRIM(APELLIDO))", EmpCodigo))
        Me.TextBox6.Tag = funcion.ExecuteScalar("SELECT CODPROVEEDOR FROM PROVEEDOR WHERE NUMPROVEEDOR = '" & Replace(Me.TextBox6.Text, "'", "''") & "' ")

    End Sub

    Private Sub TextBox6_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged

    End Sub

    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.Fecha1.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TxtMoneda1.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' '*' opens the supplier search and fills the key, number and name when something is picked.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = CShort(0)
        Else
            If KeyAscii = 13 Then
                Me.TxtMoneda1.Focus()
            End If
            If KeyAscii = 42 Then
                Buscar_Tabla("PROVEEDOR", "LTRIM(RTRIM(APELLIDO))", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Casa Comercial", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    Me.TextBox6.Tag = Campo_clave_tablas
                    Me.TextBox6.Text = Campo_numero_tablas
                    Me.Label17.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If


    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub TxtMoneda1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda1.TextChanged

    End Sub

    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox6.Focus()
                e.Handled = True
            Case Keys.Down
                Me.Fecha3.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Amount keys pass through the same StringCadena filter, and Enter moves on to the validity
    ''' date.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = CShort(0)
        Else
            If KeyAscii = 13 Then
                Me.Fecha3.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub Fecha3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha3.TextChanged

    End Sub

    Private Sub Fecha3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TxtMoneda1.Focus()
                e.Handled = True
            Case Keys.Down
                Me.cmdGrabar.Focus()
                e.Handled = True
        End Select
    End Sub


    Private Sub Fecha3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha3.Validated
        Mensaje(Me.Fecha3.Mensaje)
    End Sub

    ''' <summary>
    ''' Enter on the last field moves focus to the save button, and '*' shows the date control's
    ''' message.
    ''' </summary>
    Private Sub Fecha3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Me.cmdGrabar.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(Me.Fecha3.Mensaje)
        End If
    End Sub

End Class
End Namespace
