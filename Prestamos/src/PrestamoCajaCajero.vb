' A Windows form that keeps, for the current company (EmpCodigo), the list of cashiers assigned to
' each cash box. Cash box codes are fetched into dtCodigo and stepped through with the form's
' BindingContext. Every move goes through AsignarDataBinds, which reads the box's number and
' description into TextBox1 and Label2 and then reloads the cashier grid through CargarGrilla. The
' lower section (TextBox2, Label6, dgDetalle) adds or removes one cashier at a time, while
' Eliminar removes the whole list for the box. Window state and the two gradient colours are read
' from ElriVo.xml on load and written back when the form closes.
Imports System.Data.SqlClient
Imports System.Drawing.Font
Imports System.Drawing.Graphics
Imports System.IO
Imports System.Math
Imports System.Drawing
Imports System.Xml
Imports System.Reflection
Imports Funcion

Namespace Prestamos
Public Class PrestamoCajaCajero
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Data-access object behind every fetch, insert, existence check and delete on this form.
    ''' </summary>
    Dim sentCajaCajero As New SentPrestamoCajaCajero.PrestamoCajaCajero
    ''' <summary>
    ''' Lazy-reload flag: VerificarDatos re-fetches the box codes only while this is True, then sets
    ''' it False. Eliminar and Cancelar set it back to True to force a fresh list.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' dtCodigo holds the navigable box codes, dtDescripcion holds the current box's number and
    ''' description, and dt holds the grid's cashier rows. texto creates them empty; later calls
    ''' replace them with fetched tables.
    ''' </summary>
    Dim dtCodigo, dtDescripcion, dt As DataTable
    Dim condicion_guardar As Boolean

#Region "Colores"

    ''' <summary>
    ''' Colour names captured in ColorChanged and written to ElriVo.xml by _Closing; they stay
    ''' Nothing until a colour change event fires.
    ''' </summary>
    Private color1, color2 As String

#End Region

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Refresh()
        ' A custom colour's Name is its hex ARGB, and Configuraciones maps that back with
        ' Color.FromArgb when Color.FromName does not know it.
        color1 = TopLeftColor.Color.Name.ToString
        color2 = BottomRightColor.Color.Name.ToString
    End Sub
    ''' <summary>
    ''' Paints the whole client area as a diagonal gradient from TopLeftColor to BottomRightColor
    ''' instead of a flat background. The empty Catch absorbs the exception LinearGradientBrush
    ''' throws for a zero-width or zero-height rectangle, as when the form is minimised. Finally
    ''' disposes the brush on both paths.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim pincel As Brush = Nothing
        Try
            pincel = New Drawing2D.LinearGradientBrush( _
                Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(pincel, Me.ClientRectangle)
        Catch
        Finally
            If Not pincel Is Nothing Then pincel.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' DGStyle sizes the description column from Me.Width, so it is rebuilt on every resize.
    ''' Refresh repaints the gradient over the new client area. Errors from DGStyle are ignored so a
    ''' resize never fails.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Try
            DGStyle()
        Catch ex As Exception
        End Try
        Refresh()
    End Sub
    ''' <summary>
    ''' Reads ElriVo.xml from the folder of the running assembly and scans the add entries under
    ''' configuration/Usuario. A key equal to the form's Name gives the window state ("1" means
    ''' maximised, any other value means normal). Keys Name &amp; "Color1" and Name &amp; "Color2"
    ''' give the gradient colours. Keys that do not appear leave the current settings as they are.
    ''' </summary>
    Private Sub Configuraciones()
        Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim finfo As FileInfo
        Dim n As XmlNode
        Dim strAppPath As String = asm.Location
        Dim strDirectory As String = strAppPath
        strDirectory = Path.GetDirectoryName(strAppPath)
        finfo = New FileInfo(strDirectory + "\ElriVo.xml")
        Dim xDoc As New XmlDocument
        xDoc.Load(finfo.FullName)
        For Each n In xDoc.Item("configuration").Item("Usuario")
            If n.Name = "add" Then
                If n.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If n.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If n.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    TopLeftColor.Color = ColorDesdeNombre(n.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If n.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(n.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next n
    End Sub
    ''' <summary>
    ''' Mirror of Configuraciones: reloads the same file, overwrites only add entries whose keys
    ''' already exist, and saves. New keys are never created, so a form with no entries in the file
    ''' keeps nothing.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim finfo As FileInfo
        Dim n As XmlNode
        Dim strAppPath As String = asm.Location
        Dim strDirectory As String = strAppPath
        strDirectory = Path.GetDirectoryName(strAppPath)
        finfo = New FileInfo(strDirectory + "\ElriVo.xml")
        Dim xDoc As New XmlDocument
        xDoc.Load(finfo.FullName)
        For Each n In xDoc.Item("configuration").Item("Usuario")
            If n.Name = "add" Then
                If n.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        n.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        n.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If n.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    n.Attributes.GetNamedItem("value").Value = color1
                End If
                If n.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    n.Attributes.GetNamedItem("value").Value = color2
                End If
            End If
        Next n
        xDoc.Save(finfo.FullName)
    End Sub
    ''' <summary>
    ''' Escape is character 27, the same value as Keys.Escape, so the comparison works on the
    ''' KeyChar code. texto attaches this handler to the form's KeyPress.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim Key As Short = Asc(e.KeyChar)
        If Key = Keys.Escape Then
            Me.Close()
        End If
    End Sub
    Public Sub HabilitarBotones()
        cmdEliminar.Enabled = True
        cmdbuscar.Enabled = True
        cmdPrimero.Enabled = True
        cmdAnterior.Enabled = True
        cmdSiguiente.Enabled = True
        cmdUltimo.Enabled = True
    End Sub
    ''' <summary>
    ''' Nuevo uses this to lock navigation, search and delete while a new box is being entered.
    ''' </summary>
    Public Sub DeshabilitarBotones()
        cmdEliminar.Enabled = False
        cmdbuscar.Enabled = False
        cmdPrimero.Enabled = False
        cmdAnterior.Enabled = False
        cmdSiguiente.Enabled = False
        cmdUltimo.Enabled = False
    End Sub
    ''' <summary>
    ''' dtCodigo must already exist, which texto ensures, because its rows are cleared before the
    ''' reference is replaced. AsignarDataBinds then shows whatever row the binding position points
    ''' at.
    ''' </summary>
    Public Sub VerificarDatos()
        If CargarDatos = True Then
            dtCodigo.Rows.Clear()
            dtCodigo = sentCajaCajero.DsRecorrerCodigo(EmpCodigo)
            AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub
    ''' <summary>
    ''' Resets both the header (box) and detail (cashier) fields and unbinds the grid.
    ''' LimpiarDetPrecio clears only the detail fields.
    ''' </summary>
    Public Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        Label2.Text = ""
        Label6.Text = ""
        dgDetalle.DataSource = Nothing
    End Sub

    ''' <summary>
    ''' Besides setting captions and tooltips, this creates the three tables that VerificarDatos and
    ''' AsignarDataBinds expect to be non-null, so it must run before them.
    ''' </summary>
    Public Sub texto()
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        dt = New DataTable("RESULTADO")
        Label1.Text = "Caja*"
        Label5.Text = "Cajero*"
        cmdEliminar.Text = "&Eliminar"
        cmdbuscar.Text = "&Buscar"
        cmdPrimero.Text = "&Primero"
        cmdAnterior.Text = "&Anterior"
        cmdSiguiente.Text = "&Siguiente"
        cmdUltimo.Text = "&Ultimo"

        Tool1.SetToolTip(cmdEliminar, "Elimina un registro")
        Tool1.SetToolTip(cmdPrimero, "Se ubica en el primer registro")
        Tool1.SetToolTip(cmdAnterior, "Se ubica en el registro anterior al actual")
        Tool1.SetToolTip(cmdSiguiente, "Se ubica en el siguiente registro al actual")
        Tool1.SetToolTip(cmdUltimo, "Se ubica en el último registro")
        Tool1.SetToolTip(cmdbuscar, "Busca registros")

        dgDetalle.CaptionText = "Cajeros"

        AddHandler Me.KeyPress, AddressOf Salir
    End Sub

    ''' <summary>
    ''' Order matters: texto must create the tables before VerificarDatos clears and refills
    ''' dtCodigo.
    ''' </summary>
    Private Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Limpiar()
        texto()
        ' If ElriVo.xml or its configuration/Usuario nodes are missing, this throws and the
        ' remaining steps of _Load do not run.
        Configuraciones()
        HabilitarBotones()
        VerificarDatos()
    End Sub
#Region "Cabecera"
    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Nuevo()
    End Sub
    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Cancelar()
    End Sub
    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Eliminar()
    End Sub
#End Region

#Region "Navegar"
    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Primero()
        HabilitarBotonesDet()
    End Sub
    Private Sub cmdAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Anterior()
        HabilitarBotonesDet()
    End Sub
    Private Sub cmdSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Siguiente()
        HabilitarBotonesDet()
    End Sub
    Private Sub cmdUltimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Ultimo()
        HabilitarBotonesDet()
    End Sub
    Private Sub cmdbuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdbuscar.Click
        Buscar()
    End Sub
#End Region

    Public Sub Nuevo()
        Try
            DeshabilitarBotones()
            Limpiar()
            TextBox1.Focus()
        Catch ex As Exception
            Mensaje("Ha ocurrido un error grave!!", Nothing)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Runs only when a box is shown. After confirmation it deletes every cashier of box
    ''' TextBox1.Tag, forces a reload of the box list, and rebuilds the screen from the current
    ''' position. frmMensaje's DialogResult is compared with MsgBoxResult.Yes; both enums give Yes
    ''' the value 6.
    ''' </summary>
    Public Sub Eliminar()
        If TextBox1.Text.Trim.Length <> 0 Then
            Dim MensajeAEliminar As New frmMensaje
            MensajeAEliminar.lblMensaje.Text = "Esta seguro de eliminar Lista de Cajeros de la Caja " & Label2.Text & "?"
            MensajeAEliminar.ShowDialog()
            If MensajeAEliminar.DialogResult = MsgBoxResult.Yes Then
                If sentCajaCajero.EliminarTodo(Val(TextBox1.Tag), EmpCodigo) Then
                    Limpiar()
                    CargarDatos = True
                    VerificarDatos()
                    Mensaje("Registros Eliminados", Nothing)
                    CargarGrilla()
                    HabilitarBotonesDet()
                Else
                    Mensaje("Registro no fue Eliminado", Nothing)
                End If
            End If
            MensajeAEliminar.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Undoes an entry in progress by unlocking TextBox1 and the buttons and re-fetching the box
    ''' list. VerificarDatos then shows the record at the current binding position.
    ''' </summary>
    Public Sub Cancelar()
        TextBox1.ReadOnly = False
        HabilitarBotones()
        CargarDatos = True
        Limpiar()
        VerificarDatos()
        HabilitarBotonesDet()
    End Sub

    Public Sub Primero()
        VerificarDatos()
        ' The CurrencyManager for dtCodigo holds the shared position. AsignarDataBinds must follow
        ' each change because the controls are not left bound.
        Me.BindingContext.Item(dtCodigo).Position = 0
        AsignarDataBinds()
    End Sub

    Public Sub Anterior()
        VerificarDatos()
        ' CurrencyManager clamps Position to 0..Count-1, so going back from the first record stays
        ' at 0 instead of failing.
        Me.BindingContext.Item(dtCodigo).Position = Me.BindingContext.Item(dtCodigo).Position - 1
        AsignarDataBinds()
        HabilitarBotonesDet()
    End Sub

    Public Sub Siguiente()
        VerificarDatos()
        Me.BindingContext.Item(dtCodigo).Position = Me.BindingContext.Item(dtCodigo).Position + 1
        AsignarDataBinds()
    End Sub

    Public Sub Ultimo()
        VerificarDatos()
        ' The last index is Count - 1: with 5 codes the position becomes 4.
        Me.BindingContext.Item(dtCodigo).Position = Me.BindingContext.Item(dtCodigo).Count - 1
        AsignarDataBinds()
    End Sub

    Private Sub Buscar()
        ' Opens the shared lookup over cash boxes joined to their branch and filtered by company.
        ' A nonzero Campo_clave_tablas afterwards is taken as the chosen box code.
        Buscar_Tabla("PRESTAMOCAJA PC LEFT OUTER JOIN SUCURSAL S ON PC.CODSUCURSAL = S.CODSUCURSAL", "PC.DESCAJA", "PC.CODCAJA", "PC.NUMCAJA", "Buscar Caja", "PC.CODEMPRESA = ", "", "", "ISNULL(RTRIM(DESSUCURSAL),'')", "Sucursal", "", "", "", "", "", "", "")
        If Campo_clave_tablas <> 0 Then
            TextBox1.Tag = Campo_clave_tablas
            AsignarDataBindsBuscar(Campo_clave_tablas)
        End If
    End Sub

    ''' <summary>
    ''' Each binding is added and then removed right away. Adding pushes the current row's value
    ''' into the control once, and clearing leaves that value behind without keeping the control
    ''' bound. Typing in TextBox1 therefore never writes back into the tables. The Tag comes from
    ''' the current dtCodigo row, and that code is used to fetch dtDescripcion for the number and
    ''' description.
    ''' </summary>
    Private Sub AsignarDataBinds()
        TextBox1.DataBindings.Clear()
        Label2.DataBindings.Clear()
        TextBox1.DataBindings.Add(New Binding("Tag", dtCodigo, "CODCAJA"))
        dtDescripcion.Rows.Clear()
        dtDescripcion = sentCajaCajero.DsRecorrerDescripcion(Val(TextBox1.Tag), EmpCodigo)
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCAJA"))
        Label2.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCAJA"))
        TextBox1.DataBindings.Clear()
        Label2.DataBindings.Clear()
        CargarGrilla()
        LimpiarDetPrecio()
    End Sub

    ''' <summary>
    ''' Same as AsignarDataBinds, but the box code comes from the search result instead of the
    ''' dtCodigo position, so navigation stays where it was. CLng turns the string parameter back
    ''' into the numeric code.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As String)
        TextBox1.DataBindings.Clear()
        Label2.DataBindings.Clear()
        dtDescripcion.Rows.Clear()
        dtDescripcion = sentCajaCajero.DsRecorrerDescripcion(CLng(parametro), EmpCodigo)
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCAJA"))
        Label2.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCAJA"))
        TextBox1.DataBindings.Clear()
        Label2.DataBindings.Clear()
        CargarGrilla()
        LimpiarDetPrecio()
        HabilitarBotonesDet()
    End Sub

    ''' <summary>
    ''' Any character missing from StringCadena becomes 0 and is swallowed at the end. So Enter (13)
    ''' and '*' (42) work only if StringCadena contains them.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim Key As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(Key)) = 0 Then
            Key = 0
        End If
        If Key = 13 Then
            TextBox2.Focus()
        End If
        If Key = 42 And Not TextBox1.ReadOnly Then '42*
            ' Unlike Buscar, a pick here only fills the box fields from the lookup results; the
            ' grid is reloaded later by TextBox1_Validated.
            Buscar_Tabla("PRESTAMOCAJA PC LEFT OUTER JOIN SUCURSAL S ON PC.CODSUCURSAL = S.CODSUCURSAL", "PC.DESCAJA", "PC.CODCAJA", "PC.NUMCAJA", "Buscar Caja", "PC.CODEMPRESA = ", "", "", "ISNULL(RTRIM(DESSUCURSAL),'')", "Sucursal", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox1.Tag = Campo_clave_tablas
                TextBox1.Text = Campo_numero_tablas
                Label2.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If Key = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Enter moves focus to the save button before calling GrabarDet, so TextBox2 loses focus and
    ''' its Validated handler can update the cashier before the save reads TextBox2.Tag.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim Key As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(Key)) = 0 Then
            Key = 0
        Else
            If Key = 13 Then
                cmdGrabarCaj.Focus()
                GrabarDet()
            End If
            If Key = 42 And Not TextBox2.ReadOnly Then
                ' Same lookup pattern as for boxes, run over the cashier table joined to branches.
                Buscar_Tabla("PRESTAMOCAJERO C LEFT OUTER JOIN SUCURSAL S ON C.CODSUCURSAL = S.CODSUCURSAL", "C.DESCAJERO", "C.CODCAJERO", "C.DNICAJERO", "Buscar Cajero", "C.CODEMPRESA = ", "", "", "ISNULL(RTRIM(S.DESSUCURSAL),'')", "Sucursal", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox2.Tag = Campo_clave_tablas
                    TextBox2.Text = Campo_numero_tablas
                    Label6.Text = Campo_descripcion_tablas
                End If
                ' Resetting Key marks the '*' as handled, so it is not typed into the field.
                Key = 0
            End If
        End If
        If Key = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
            Case Keys.Down
                TextBox2.Focus()
        End Select
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
            Case Keys.Down
                TextBox1.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' After validation, the grid is reloaded for whatever box TextBox1 now holds.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdEliminar, TextBox1, Label2, "CODCAJA", "PRESTAMOCAJA", "DESCAJA", "NUMCAJA", EmpCodigo), Nothing)
        CargarGrilla()
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdEliminar, TextBox2, Label6, "CODCAJERO", "PRESTAMOCAJERO", "DESCAJERO", "DNICAJERO", EmpCodigo), Nothing)
    End Sub

    ''' <summary>
    ''' dt is always re-fetched, but the grid changes only when it is visible and a box number is
    ''' shown. An empty result removes the styles and data source. Otherwise the focus goes to the
    ''' last row, e.g. with 3 rows the current cell becomes (2, 0).
    ''' </summary>
    Private Sub CargarGrilla()
        dt = sentCajaCajero.CargarCajeros(Val(TextBox1.Tag))
        If dgDetalle.Visible And Not TextBox1.Text = "" Then
            If dt.Rows.Count <> 0 Then
                DGStyle()
                Dim milcelda As DataGridCell
                dgDetalle.DataSource = dt
                Dim cantidad As Integer = dt.Rows.Count - 1
                milcelda = New DataGridCell(cantidad, 0)
                dgDetalle.CurrentCell = milcelda
            Else
                dgDetalle.TableStyles.Clear()
                dgDetalle.DataSource = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only ever shows the grid; nothing here hides it again.
    ''' </summary>
    Public Sub Grilla()
        If dgDetalle.Visible Then Exit Sub
        dgDetalle.Visible = True
    End Sub

    ''' <summary>
    ''' The style applies only when the bound table's TableName is "RESULTADO". The description
    ''' column fills the width left over: a 900-pixel form gives 900 - 378 = 522 pixels.
    ''' </summary>
    Private Sub DGStyle()
        Dim ts1 As New DataGridTableStyle
        ts1.MappingName = "RESULTADO"
        ts1.AllowSorting = False
        ts1.AlternatingBackColor = Drawing.Color.LightGray

        Dim csNumero As New DataGridTextBoxColumn
        csNumero.MappingName = "NUMCAJERO"
        csNumero.HeaderText = "Código"
        csNumero.Width = 100
        ts1.GridColumnStyles.Add(csNumero)

        Dim csDescripcion As New DataGridTextBoxColumn
        csDescripcion.MappingName = "DESCAJERO"
        csDescripcion.HeaderText = "Descripción"
        csDescripcion.Width = Me.Width - 378
        ts1.GridColumnStyles.Add(csDescripcion)

        ts1.SelectionBackColor = Drawing.Color.SteelBlue
        dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(ts1)
        dgDetalle.ReadOnly = True
        dgDetalle.CaptionText = "Cajeros"
    End Sub

    ''' <summary>
    ''' Copies column 0 of the clicked row into TextBox2, then resolves the cashier code and
    ''' description through the DNICAJERO lookups. A click outside any row makes the grid read fail,
    ''' and the empty Catch ignores it. TextBox2 is made read-only so the chosen cashier stays fixed
    ''' for EliminarDet, until HabilitarBotonesDet unlocks it.
    ''' </summary>
    Private Sub dGPrecio_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgDetalle.MouseUp
        Try
            Dim dg As DataGrid = sender
            Dim myHit As DataGrid.HitTestInfo = dg.HitTest(e.X, e.Y)
            TextBox2.Text = dgDetalle.Item(myHit.Row, 0)
            TextBox2.Tag = funcion.Validar_Tabla("CODCAJERO", "PRESTAMOCAJERO", "DNICAJERO", TextBox2.Text, EmpCodigo)
            Label6.Text = funcion.Descripcion_Tabla("DESCAJERO", "PRESTAMOCAJERO", "DNICAJERO", TextBox2.Text, EmpCodigo)
            dgDetalle.Select(myHit.Row)
            cmdSiguiente.Enabled = True
            TextBox2.ReadOnly = True
        Catch
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Checks run in order: box present, cashier present, not already assigned, then insert.
    ''' ExisteCajero stops the same cashier being linked twice to one box. On a duplicate or a
    ''' successful save, the grid is reloaded and the detail fields are reset for the next entry.
    ''' </summary>
    Public Sub GrabarDet()
        If TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese un Caja", Nothing)
            TextBox1.Focus()
        Else
            If TextBox2.Text.Trim = "" Then
                Mensaje("Ingrese un Cajero", Nothing)
                TextBox2.Focus()
            Else
                If sentCajaCajero.ExisteCajero(Val(TextBox1.Tag), Val(TextBox2.Tag), EmpCodigo) Then
                    Mensaje("Cajero ya Existe", Nothing)
                    CargarGrilla()
                    NuevoDet()
                    HabilitarBotones()
                    HabilitarBotonesDet()
                Else
                    If sentCajaCajero.Insertar(Val(TextBox1.Tag), Val(TextBox2.Tag), UsuCodigo, EmpCodigo) Then
                        Mensaje("Se ha guardado correctamente el Cajero", Nothing)
                        CargarGrilla()
                        NuevoDet()
                        HabilitarBotones()
                    Else
                        Mensaje("El Cajero no se ha guardado", Nothing)
                    End If
                End If
            End If
        End If
    End Sub

    Public Sub LimpiarDetPrecio()
        TextBox2.Text = ""
        Label6.Text = ""
    End Sub

    ''' <summary>
    ''' Without a box there is nothing to attach a cashier to, so the detail entry stays unchanged.
    ''' </summary>
    Public Sub NuevoDet()
        If TextBox1.Text = "" Then Exit Sub
        TextBox2.ReadOnly = False
        LimpiarDetPrecio()
        TextBox2.Focus()
    End Sub

    ''' <summary>
    ''' Confirmation is asked before the fields are checked, so a missing box or cashier is reported
    ''' only after the user says yes. Every exit path disposes the dialog.
    ''' </summary>
    Public Sub EliminarDet()
        Dim MensajeAEliminar As New frmMensaje
        MensajeAEliminar.lblMensaje.Text = "Desea eliminar el Cajero " & Label6.Text & " ?"
        MensajeAEliminar.ShowDialog()
        If MensajeAEliminar.DialogResult = MsgBoxResult.Yes Then
            If TextBox1.Text = "" Then
                Mensaje("No ha seleccionado una Caja", Nothing)
                MensajeAEliminar.Dispose()
                Exit Sub
            End If
            If TextBox2.Text = "" Then
                Mensaje("No ha seleccionado una Cajero", Nothing)
                MensajeAEliminar.Dispose()
                Exit Sub
            End If
            If sentCajaCajero.Eliminar(Val(TextBox1.Tag), Val(TextBox2.Tag), UsuCodigo, EmpCodigo) Then
                Mensaje("El Cajero se ha eliminado", Nothing)
                CargarGrilla()
                NuevoDet()
            Else
                Mensaje("El Cajero no se ha eliminado", Nothing)
            End If
        End If
        MensajeAEliminar.Dispose()
    End Sub

    Private Sub cmdGrilla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrilla.Click
        Grilla()
    End Sub

    Private Sub cmdNuevoCaj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevoCaj.Click
        NuevoDet()
    End Sub

    Private Sub cmdGrabarCaj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabarCaj.Click
        GrabarDet()
    End Sub

    Private Sub cmdEliminarCaj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminarCaj.Click
        EliminarDet()
    End Sub

    ''' <summary>
    ''' Navigation and saves call this to undo the read-only lock a grid click puts on TextBox2.
    ''' </summary>
    Private Sub HabilitarBotonesDet()
        TextBox2.ReadOnly = False
    End Sub

End Class
End Namespace
