' Maintains SEGURO records (number, description and amount) through a form with a diagonal
' gradient background. On load it clears the fields, sets captions and tooltips, restores window
' state and gradient colors from ElriVo.xml beside the executing assembly, and fetches the record
' list through a SentSeguro.Seguro object; _Closing writes the same keys back. Navigation moves
' the BindingContext position over dtCodigo, and AsignarDataBinds then fetches that row's detail
' into dtDescripcion and copies it into the fields. Nuevo and Modificar switch to edit mode, and
' Grabar tells an insert from an update by the caption of cmdGrabar.
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Reflection
Imports SentSeguro
Namespace Prestamos
Partial Public Class Seguro
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Data-access object behind the list, detail, insert, update and delete calls of this form.
    ''' </summary>
    Private sentseguro As New SentSeguro.Seguro
    ''' <summary>
    ''' When True, the next VerificarDatos refetches dtCodigo. It starts True so the first load
    ''' fetches, and Grabar, Cancelar and Eliminar set it again after changes.
    ''' </summary>
    Private CargarDatos As Boolean = True
    ''' <summary>
    ''' Record list whose CODSEGURO column drives navigation; the BindingContext position over this
    ''' table marks the current record.
    ''' </summary>
    Private dtCodigo As DataTable
    ''' <summary>
    ''' Detail of the current record only, refetched by key each time a record is shown.
    ''' </summary>
    Private dtDescripcion As DataTable
    ''' <summary>
    ''' Report order passed to informe.infSeguro: 1 when the user answers 2 to the right-click
    ''' prompt on cmdReporte, otherwise 0.
    ''' </summary>
    Dim tipo As Integer
    ''' <summary>
    ''' Color names saved on close under the keys formed by the form name plus Color1 or Color2.
    ''' </summary>
    Private Color1 As String
    Private Color2 As String

    ''' <summary>
    ''' Shared by both color pickers. The refresh is needed because the background is drawn only in
    ''' OnPaintBackground, from the pickers' current colors.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        ' These names are written out on close and read back with ColorDesdeNombre in
        ' Configuraciones.
        Color1 = TopLeftColor.Color.Name.ToString()
        Color2 = BottomRightColor.Color.Name.ToString()
    End Sub

    ''' <summary>
    ''' Replaces the default background with a gradient from TopLeftColor to BottomRightColor across
    ''' the client area; MyBase is not called, so nothing else is drawn beneath it.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim br As Brush = Nothing
        Try
            br = New LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(br, Me.ClientRectangle)
        Catch
        Finally
            ' Disposing in Finally releases the brush even when FillRectangle fails; br stays
            ' Nothing when the constructor itself throws, as it does for a zero-size client area
            ' such as a minimized window.
            If Not br Is Nothing Then
                br.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The gradient spans the whole client area, so any resize changes every pixel and the whole
    ''' form is repainted.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Loads ElriVo.xml and scans the children of configuration/Usuario. A key equal to the form's
    ''' Name sets the window state ("1" maximized, anything else normal), and keys such as
    ''' SeguroColor1 and SeguroColor2 for a form named Seguro restore the two colors. A missing
    ''' file, a missing configuration or Usuario element, or an add element without key or value
    ''' makes this throw.
    ''' </summary>
    Private Sub Configuraciones()
        Dim oAssembly As Assembly = Assembly.GetExecutingAssembly
        Dim sAppLocation As String = oAssembly.Location
        Dim sAppPath As String = sAppLocation
        ' Only the directory is kept, so the file is looked up beside the assembly and not in the
        ' working directory.
        sAppPath = System.IO.Path.GetDirectoryName(sAppLocation)
        Dim configFile As FileInfo = New FileInfo(sAppPath & "\ElriVo.xml")
        Dim objDoc As New XmlDocument
        objDoc.Load(configFile.FullName)
        For Each objNode As XmlNode In objDoc("configuration")("Usuario")
            ' Child nodes other than add elements, such as comments named #comment, are skipped.
            If objNode.Name = "add" Then
                If objNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If objNode.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If objNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    TopLeftColor.Color = ColorDesdeNombre(objNode.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If objNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(objNode.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirrors Configuraciones: reloads the file, overwrites the values of matching add entries
    ''' with the window state ("1" or "0") and the names held in Color1 and Color2, then saves. Only
    ''' existing keys are updated; no entry is created for a key absent from the file.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim oAssembly As Assembly = Assembly.GetExecutingAssembly
        Dim sAppLocation As String = oAssembly.Location
        Dim sAppPath As String = sAppLocation
        sAppPath = System.IO.Path.GetDirectoryName(sAppLocation)
        Dim configFile As FileInfo = New FileInfo(sAppPath & "\ElriVo.xml")
        Dim objDoc As New XmlDocument
        objDoc.Load(configFile.FullName)

        For Each objNode As XmlNode In objDoc("configuration")("Usuario")
            If objNode.Name = "add" Then
                If objNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        objNode.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        objNode.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If objNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    objNode.Attributes.GetNamedItem("value").Value = Color1
                End If
                If objNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    objNode.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' The whole document is written back, so entries for other forms keep the values just
        ' loaded.
        objDoc.Save(configFile.FullName)
    End Sub

    ''' <summary>
    ''' Attached to the form's KeyPress in Texto. Keys.Escape has the value 27, the same as the
    ''' Escape character code, so the character and the key constant compare equal.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim keyascii As Short = Asc(e.KeyChar)
        If keyascii = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Browse mode: every command except Grabar and Cancelar is enabled.
    ''' </summary>
    Private Sub HabilitarBotones()
        cmdNuevo.Enabled = True
        cmdModificar.Enabled = True
        cmdGrabar.Enabled = False
        cmdCancelar.Enabled = False
        cmdEliminar.Enabled = True
        cmdBuscar.Enabled = True
        cmdPrimero.Enabled = True
        cmdAnterior.Enabled = True
        cmdSiguiente.Enabled = True
        cmdUltimo.Enabled = True
        cmdReporte.Enabled = True
    End Sub

    ''' <summary>
    ''' Exact inverse of HabilitarBotones, used while a record is entered or edited, so navigation
    ''' cannot change the record while unsaved values sit in the fields.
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
        cmdReporte.Enabled = False
    End Sub


    ''' <summary>
    ''' Reloads the list only when CargarDatos is set, shows the current record and clears the flag,
    ''' so repeated navigation reuses the same table. dtCodigo must already exist, which Texto
    ''' ensures before Seguro_Load's first call.
    ''' </summary>
    Private Sub VerificarDatos()
        If CargarDatos = True Then
            dtCodigo.Rows.Clear()
            ' The new table gets a fresh BindingContext position of 0, so navigation after a
            ' reload restarts from the start: Siguiente right after an update shows the second
            ' record.
            dtCodigo = sentseguro.DsRecorrerCodigo(EmpCodigo)
            AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub

    Private Sub Limpiar()
        ' Tag holds the record key; 0 means no record is loaded, which Eliminar treats as nothing
        ' to delete.
        TextBox1.Tag = 0
        TextBox1.Text = ""
        TextBox2.Text = ""
        TxtMoneda28.Text = ""
        TxtMoneda28.TxtMonedaDecimales = CANDECIMALESIMPORTE
    End Sub

    ''' <summary>
    ''' Besides captions and tooltips, creates the two empty tables that VerificarDatos and
    ''' AsignarDataBinds clear before replacing, and hooks Escape handling.
    ''' </summary>
    Private Sub Texto()
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        Label1.Text = "Código"
        Label2.Text = "Descripción"
        Label36.Text = "Monto"
        cmdNuevo.Text = "&Nuevo"
        cmdModificar.Text = "&Modificar"
        cmdGrabar.Text = "&Grabar"
        cmdCancelar.Text = "&Cancelar"
        cmdEliminar.Text = "&Eliminar"
        cmdBuscar.Text = "&Buscar"
        cmdPrimero.Text = "&Primero"
        cmdAnterior.Text = "&Anterior"
        cmdSiguiente.Text = "&Siguiente"
        cmdUltimo.Text = "&Ultimo"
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
        AddHandler Me.KeyPress, AddressOf Salir
    End Sub

    ''' <summary>
    ''' Order matters: Texto creates dtCodigo and dtDescripcion before VerificarDatos uses them, and
    ''' Configuraciones restores window state and colors before the form is first shown.
    ''' </summary>
    Private Sub Seguro_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Limpiar()
        AsignarEventos(Me)
        Call Texto()
        Configuraciones()
        Call HabilitarBotones()
        Call VerificarDatos()
    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Call Nuevo()
    End Sub

    Private Sub cmdModificar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Call Modificar()
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Call Grabar()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Call Cancelar()
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Call Eliminar()
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Call Primero()
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Call Anterior()
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Call Siguiente()
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Call Ultimo()
    End Sub

    Private Sub cmdBuscar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Call Buscar()
    End Sub

    Private Sub cmdReporte_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReporte.Click
        Call infSeguro()
    End Sub

    ''' <summary>
    ''' Starts an insert; cmdGrabar keeps its plain caption, which Grabar reads as an insert.
    ''' </summary>
    Private Sub Nuevo()
        DeshabilitarBotones()
        Limpiar()
        TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Starts an update. The caption change to "&amp;Grabar Mod." is the only signal Grabar and
    ''' Cancelar use to tell an edit from a new record.
    ''' </summary>
    Private Sub Modificar()
        'deshabilitamos los botones
        TextBox1.ReadOnly = True
        DeshabilitarBotones()
        cmdGrabar.Text = "&Grabar Mod."
        'le damos el foco al primer campo del formulario
        TextBox2.Focus()
    End Sub

    ''' <summary>
    ''' Requires number and description, then inserts or updates through sentseguro depending on
    ''' cmdGrabar's caption. On failure it returns with the form still in edit mode, so the user can
    ''' correct the values and retry.
    ''' </summary>
    Private Sub Grabar()
        If TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese un código")
            TextBox1.Focus()
            Exit Sub
        ElseIf TextBox2.Text.Trim = "" Then
            Mensaje("Ingrese una Descripción")
            TextBox2.Focus()
            Exit Sub
        End If
        'si grabar es para insertar entonces
        If cmdGrabar.Text = "&Grabar" Then
            Dim agregado As Boolean
            agregado = sentseguro.Insertar(TextBox1.Text, TextBox2.Text, TxtMoneda28.TxtMonedaBase, UsuCodigo, EmpCodigo)
            If agregado = True Then
                Mensaje("Registro guardado correctamente")
            Else
                Mensaje("El registro no se ha guardado")
                Exit Sub
            End If
        Else
            Dim Modificado As Boolean
            ' The update addresses the record by the key left in Tag by the last binding or
            ' search.
            Modificado = sentseguro.Modificar(Val(TextBox1.Tag), TextBox1.Text, TextBox2.Text, TxtMoneda28.TxtMonedaBase, UsuCodigo, EmpCodigo)
            If Modificado = True Then
                Mensaje("Registro Modificado")
            Else
                Mensaje("Registro No se Modifico")
                Exit Sub
            End If
        End If

        TextBox1.ReadOnly = False
        Call HabilitarBotones()
        cmdNuevo.Focus()
        ' Marks the list stale so the next VerificarDatos refetches it with the saved change.
        CargarDatos = True
        ' After an update the caption is restored and the edited values stay on screen; after an
        ' insert the list is reloaded and its last row is shown.
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        Else
            Limpiar()
            VerificarDatos()
            Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
            Call AsignarDataBinds()
        End If
    End Sub

    ''' <summary>
    ''' Leaves edit mode without saving. A cancelled edit keeps the typed values on screen since
    ''' nothing is reloaded; a cancelled insert clears the fields and reloads, showing the first
    ''' record of the new list.
    ''' </summary>
    Private Sub Cancelar()
        TextBox1.ReadOnly = False
        Call HabilitarBotones()
        cmdNuevo.Focus()
        CargarDatos = True
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        Else
            Limpiar()
            Call VerificarDatos()
        End If
    End Sub

    ''' <summary>
    ''' Does nothing but refocus unless Tag holds a key; asks through a frmMensaje dialog and
    ''' deletes only when it returns Yes.
    ''' </summary>
    Private Sub Eliminar()
        If Val(TextBox1.Tag) <> 0 Then
            Dim f As New frmMensaje
            f.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
            f.ShowDialog()
            If f.DialogResult = Windows.Forms.DialogResult.Yes Then
                If sentseguro.Eliminar(Val(TextBox1.Tag), TextBox1.Text, TextBox2.Text, UsuCodigo, EmpCodigo) = True Then
                    Limpiar()
                    CargarDatos = True
                    ' The reload shows the first record of the refreshed list.
                    VerificarDatos()
                    Mensaje("Registro Eliminado")
                Else
                    Mensaje("Registro no fue Eliminado")
                End If
            End If
            f.Dispose()
        End If
        cmdNuevo.Focus()
    End Sub

    ''' <summary>
    ''' Each step loads the list if needed, moves the BindingContext position and shows that record.
    ''' </summary>
    Private Sub Primero()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = 0
        Call AsignarDataBinds()
    End Sub

    ''' <summary>
    ''' The currency manager keeps the position within the rows, so Anterior at the first record and
    ''' Siguiente at the last leave it unchanged and redisplay the same record.
    ''' </summary>
    Private Sub Anterior()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position -= 1
        Call AsignarDataBinds()
    End Sub

    Private Sub Siguiente()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position += 1
        Call AsignarDataBinds()
    End Sub

    Private Sub Ultimo()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
        Call AsignarDataBinds()
    End Sub

    ''' <summary>
    ''' Searches SEGURO over DESSEGURO, CODSEGURO, NUMSEGURO and the amount cast to text. A nonzero
    ''' Campo_clave_tablas is the chosen key, stored in Tag. The list position is not moved, so
    ''' later navigation continues from the previous position rather than the found record.
    ''' </summary>
    Private Sub Buscar()
        MdBuscador.Buscar_Tabla("SEGURO", "DESSEGURO", "CODSEGURO", "NUMSEGURO", "Buscar Seguro", "", "", "", "CAST(ISNULL(MONTOSEGURO,0) AS VARCHAR)", "MontoSeguro", "", "", "", "", "", "", "")
        If MdBuscador.Campo_clave_tablas <> 0 Then
            TextBox1.Tag = MdBuscador.Campo_clave_tablas
            Call AsignarDataBindsBuscar(CLng(MdBuscador.Campo_clave_tablas))
        End If
    End Sub

    ''' <summary>
    ''' Removes every binding from the form and the three fields.
    ''' </summary>
    Private Sub LimpiarDatabinds()
        Me.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TxtMoneda28.DataBindings.Clear()
    End Sub

    ''' <summary>
    ''' Binding Tag to dtCodigo copies the current row's CODSEGURO into Tag; that key then fetches
    ''' the detail into dtDescripcion, whose values fill number, description and amount. Clearing
    ''' the bindings afterwards keeps the values but detaches the controls, so typing never writes
    ''' back to either table and the next call starts clean.
    ''' </summary>
    Private Sub AsignarDataBinds()
        Call LimpiarDatabinds()
        TextBox1.DataBindings.Add(New Binding("Tag", dtCodigo, "CODSEGURO"))
        dtDescripcion.Rows.Clear()
        dtDescripcion = sentseguro.DsRecorrerDescripcion(Val(TextBox1.Tag))
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSEGURO"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSEGURO"))
        TxtMoneda28.DataBindings.Add(New Binding("Text", dtDescripcion, "MONTOSEGURO"))
        ' The amount goes through TextoSQL while the text still holds the raw column value from
        ' the binding.
        TxtMoneda28.TextoSQL(TxtMoneda28.Text)
        Call LimpiarDatabinds()
    End Sub

    ''' <summary>
    ''' Same as AsignarDataBinds, but the key comes from the search and Buscar has already put it in
    ''' Tag.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)
        Call LimpiarDatabinds()
        dtDescripcion.Clear()
        dtDescripcion = sentseguro.DsRecorrerDescripcion(parametro)
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSEGURO"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSEGURO"))
        TxtMoneda28.DataBindings.Add(New Binding("Text", dtDescripcion, "MONTOSEGURO"))
        TxtMoneda28.TextoSQL(TxtMoneda28.Text)
        Call LimpiarDatabinds()
    End Sub

    ''' <summary>
    ''' Keeps only characters found in StringCadena and swallows the rest through Handled. Enter
    ''' (13) moves to the description only if StringCadena contains Chr(13); otherwise Enter is
    ''' dropped like any other rejected character.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TextBox2.Focus()
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Same filter; Enter moves on to the amount field.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TxtMoneda28.Focus()
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Same filter; Enter ends the chain on cmdGrabar.
    ''' </summary>
    Private Sub TxtMoneda28_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda28.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then cmdGrabar.Focus()
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then cmdGrabar.Focus()
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Up and Down arrows move among TextBox1, TextBox2, TxtMoneda28 and cmdGrabar; from TextBox1
    ''' both arrows go to TextBox2.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up : TextBox2.Focus() : e.Handled = True
            Case Windows.Forms.Keys.Down : TextBox2.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up : TextBox1.Focus() : e.Handled = True
            Case Windows.Forms.Keys.Down : TxtMoneda28.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda28_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda28.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up : TextBox2.Focus() : e.Handled = True
            Case Windows.Forms.Keys.Down : cmdGrabar.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up : TxtMoneda28.Focus() : e.Handled = True
            Case Windows.Forms.Keys.Down : TextBox1.Focus() : e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' After the number field loses focus, crear_validated_codigo gets the save button, both text
    ''' boxes, the SEGURO table and column names and EmpCodigo, and the text it returns is shown
    ''' through Mensaje.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Mensaje(funcion.crear_validated_codigo(Me.cmdGrabar, Me.TextBox1, Me.TextBox2, "CODSEGURO", "SEGURO", "NUMSEGURO", EmpCodigo))
    End Sub

#Region "Reportes"

    ''' <summary>
    ''' Fills the InfSeguro report from informe.infSeguro with the current tipo and title, then
    ''' shows it maximized without the group tree. Show is modeless, so each click opens another
    ''' viewer window.
    ''' </summary>
    Private Sub infSeguro()
        Ver = New VerInformes
        reporte = New Reportes.InfSeguro
        reporte.SetDataSource(informe.infSeguro(tipo, "Listado - Seguro"))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

    ''' <summary>
    ''' A right click only picks the order for later reports: answering 2 sets tipo to 1, and any
    ''' other answer, cancelling included, sets 0. Running the report is left to the Click handler.
    ''' </summary>
    Private Sub cmdReporte_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdReporte.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim a As String = InputBox("Ingrese el orden del reporte" & vbCrLf & "1 Orden Alfabético" & vbCrLf & "2 Orden Numerico")
            If a = CStr(2) Then
                tipo = 1
            Else
                tipo = 0
            End If
        End If
    End Sub

#End Region

End Class
End Namespace
