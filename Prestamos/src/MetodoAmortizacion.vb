' Maintenance window for amortization method records, each with a number, a description and a
' priority flag, with all reads and writes going through the SentMetodoAmortizacion data object.
' The form switches between a browse state and an edit state by enabling and disabling its
' buttons. The caption of cmdGrabar records whether a save is an insert or an update. Browsing
' moves a BindingContext position over the company's list of keys, reloads that key's detail row
' and copies it into the controls. The CargarDatos flag defers reloading the key list until the
' next navigation after a save, cancel or delete. Window state and gradient colours are read from
' ElriVo.xml on load and written back on close.
Imports MetroFormCustomControls
Imports LaMarvin.Windows.Forms
Imports System.ComponentModel
Imports System.Reflection
Imports System.IO
Imports System.Xml


Imports SentMetodoAmortizacion

Namespace Prestamos
Public Class MetodoAmortizacion
    Inherits MetroFramework.Forms.MetroForm

    ''' <summary>
    ''' Data access object for this table; the other methods use its lookups, its next-number query
    ''' and its insert, update and delete calls, each taking the company code.
    ''' </summary>
    Private SentMetodoAmortizacion As New SentMetodoAmortizacion.MetodoAmortizacion

    'Variables
    Dim CargarDatos As Boolean = True


    ''' <summary>
    ''' dtCodigo holds the key list that the navigation buttons move over; dtDescripcion holds the
    ''' detail row for the current key only.
    ''' </summary>
    Dim dtCodigo As DataTable
    Dim dtDescripcion As DataTable


    ''' <summary>
    ''' Colour names kept for _Closing to write back; they change only when ColorChanged runs.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String

    ''' <summary>
    ''' Report order chosen by right-clicking the report button: 1 after entering "2", otherwise 0.
    ''' </summary>
    Dim tipo As Byte


    ''' <summary>
    ''' Repaints with the new gradient and records both colour names. _Load also calls it directly
    ''' so the names hold the colours just read from the XML file.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Fills the whole client area with a diagonal gradient between the two colour pickers. Any
    ''' exception while building or painting the brush is swallowed, and the brush is disposed in
    ''' Finally whether or not it was created.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim b As Brush
        Try
            b = New Drawing2D.LinearGradientBrush(ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(b, ClientRectangle)
        Catch
        Finally
            If b IsNot Nothing Then b.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' The gradient is sized to ClientRectangle, so a resize must repaint the whole form rather
    ''' than only the newly exposed strip.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub


    ''' <summary>
    ''' Reads ElriVo.xml beside the executing assembly. Under configuration/Usuario, the "add"
    ''' entry keyed by the form name gives the window state ("1" means maximized, anything else
    ''' normal). Keys with the suffix Color1 and Color2 give the gradient colours by name.
    ''' </summary>
    Private Sub Configuraciones()
        Dim myAssembly As Assembly = [Assembly].GetExecutingAssembly()
        Dim AssemStr As String = myAssembly.Location
        Dim strTrabajo As String = AssemStr
        strTrabajo = Path.GetDirectoryName(AssemStr)
        Dim file As New FileInfo(strTrabajo & "\ElriVo.xml")
        Dim document As New XmlDocument
        document.Load(file.FullName)
        'Abro el nodo definido
        Dim oNode As XmlNode
        For Each oNode In document("configuration")("Usuario")
            If oNode.Name = "add" Then
                'pregunto si el tag esta definido
                If oNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    'capturo los valores
                    If oNode.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If oNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then TopLeftColor.Color = ColorDesdeNombre(oNode.Attributes.GetNamedItem("value").Value.ToString)
                If oNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then BottomRightColor.Color = ColorDesdeNombre(oNode.Attributes.GetNamedItem("value").Value.ToString)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirrors Configuraciones: it walks the same Usuario entries and overwrites only the ones that
    ''' already exist, so no entry is added when a key is missing. It stores "1" or "0" for the
    ''' window state and the last recorded colour names, then saves the file.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        Dim myAssembly As Assembly = [Assembly].GetExecutingAssembly()
        Dim AssemStr As String = myAssembly.Location
        Dim strTrabajo As String = AssemStr
        strTrabajo = Path.GetDirectoryName(AssemStr)
        Dim file As New FileInfo(strTrabajo & "\ElriVo.xml")
        Dim document As New XmlDocument
        document.Load(file.FullName)
        'Abro el nodo definido
        Dim oNode As XmlNode
        For Each oNode In document("configuration")("Usuario")
            If oNode.Name = "add" Then
                If oNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If (Me.WindowState = FormWindowState.Maximized) Then
                        oNode.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        oNode.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If oNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then oNode.Attributes.GetNamedItem("value").Value = Color1
                If oNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then oNode.Attributes.GetNamedItem("value").Value = Color2
            End If
        Next
        document.Save(file.FullName)
    End Sub

    ''' <summary>
    ''' Attached to the form's KeyPress in Texto; Escape, character code 27, closes the form.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim Kascii As Short = Asc(e.KeyChar)
        If Kascii = System.Windows.Forms.Keys.Escape Then Me.Close()
    End Sub

    ''' <summary>
    ''' Browse state: record and navigation commands are on, and save and cancel are off.
    ''' DeshabilitarBotones is its exact opposite for the edit state.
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
    ''' Reloads the key list only when CargarDatos is set, then shows the row at the current
    ''' position. dtCodigo must already exist, because its rows are cleared before it is replaced,
    ''' so Texto has to run first.
    ''' </summary>
    Private Sub VerificarDatos()

        If CargarDatos Then
            dtCodigo.Rows.Clear()

            dtCodigo = SentMetodoAmortizacion.DsRecorrerCodigo(Principal.EmpCodigo)
            AsignarDataBinds()
            CargarDatos = False
        End If

    End Sub

    ''' <summary>
    ''' A Tag of 0 on TextBox1 means no stored record is selected; Eliminar relies on this to do
    ''' nothing.
    ''' </summary>
    Private Sub Limpiar()
        TextBox1.Tag = 0
        TextBox1.Text = ""
        TextBox2.Text = ""
        FlatCheckBox1.Checked = False
        FlatCheckBox1.Tag = 0
    End Sub
    ''' <summary>
    ''' Besides captions and tooltips, this creates both DataTables, which VerificarDatos and
    ''' AsignarDataBinds need to exist before they clear them.
    ''' </summary>
    Private Sub Texto()

        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")

        Label1.Text = "Código"
        Label2.Text = "Descripción"
        FlatCheckBox1.Text = "Prioridad"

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
    ''' Order matters: Texto creates the tables before VerificarDatos uses them, and Configuraciones
    ''' sets the colour pickers before ColorChanged records their names.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Limpiar()
        Principal.AsignarEventos(Me)
        Texto()
        Configuraciones()
        ColorChanged(Me, EventArgs.Empty)
        HabilitarBotones()
        VerificarDatos()

    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
    End Sub


    Private Sub cmdModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Modificar()
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Grabar()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Cancelar()
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Eliminar()

    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Primero()
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Anterior()
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Siguiente()
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Ultimo()
    End Sub


    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Buscar()
    End Sub

    Private Sub cmdReporte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReporte.Click
        infCargo()
    End Sub
    ''' <summary>
    ''' Only the right button opens the prompt. An answer of "2" gives tipo 1, and any other answer,
    ''' including an empty one from cancelling, gives 0.
    ''' </summary>
    Private Sub cmdReporte_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdReporte.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Dim X As String
            X = InputBox("Ingrese el orden del reporte" & vbCrLf & "1 Orden Alfabético" & vbCrLf & "2 Orden Numerico")
            If X = CStr(2) Then
                tipo = 1
            Else
                tipo = 0
            End If
        End If

    End Sub

    ''' <summary>
    ''' Proposes the next number as the last stored number plus one. For example, "7" gives 8, and
    ''' an empty result gives Val 0, so 1. The Tag stays 0 from Limpiar, which marks the record as
    ''' new.
    ''' </summary>
    Private Sub Nuevo()

        DeshabilitarBotones()
        Limpiar()
        Dim numero As String
        numero = SentMetodoAmortizacion.UltimoNumero(Principal.EmpCodigo)
        TextBox1.Text = Val(numero) + 1
        TextBox1.Focus()

    End Sub

    ''' <summary>
    ''' The number is locked and the save caption changes to "&amp;Grabar Mod.", which Grabar uses
    ''' to choose an update. The key to update stays in TextBox1.Tag from the last binding.
    ''' </summary>
    Private Sub Modificar()

        TextBox1.ReadOnly = True
        DeshabilitarBotones()
        cmdGrabar.Text = "&Grabar Mod."
        TextBox2.Focus()

    End Sub

    ''' <summary>
    ''' Both text fields must be non-blank. A failed insert or update exits while still in the edit
    ''' state so the user can retry.
    ''' </summary>
    Private Sub Grabar()

        If TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese un código")
            TextBox1.Focus()
            Exit Sub
        End If

        If TextBox2.Text.Trim = "" Then
            Mensaje("Ingrese una Descripción")
            TextBox2.Focus()
            Exit Sub
        End If

        ' The checkbox state is stored in its Tag as 1 or 0, and that value is what gets sent to
        ' the data object.
        If FlatCheckBox1.Checked = True Then
            FlatCheckBox1.Tag = 1
        Else
            FlatCheckBox1.Tag = 0
        End If

        ' The caption decides the operation: "&Grabar" inserts, and "&Grabar Mod." updates the
        ' record keyed by TextBox1.Tag.
        If cmdGrabar.Text = "&Grabar" Then

            If SentMetodoAmortizacion.Insertar(TextBox1.Text, TextBox2.Text, Val(FlatCheckBox1.Tag), Principal.UsuCodigo, Principal.EmpCodigo) = True Then
                Mensaje("Registro guardado correctamente")
            Else
                Mensaje("El registro no se ha guardado")
                Exit Sub
            End If

        Else
            If SentMetodoAmortizacion.Modificar(Val(TextBox1.Tag), TextBox1.Text, TextBox2.Text, Val(FlatCheckBox1.Tag), Principal.UsuCodigo, Principal.EmpCodigo) = True Then
                Mensaje("Registro Modificado")
            Else
                Mensaje("Registro No se Modifico")
                Exit Sub
            End If

        End If

        TextBox1.ReadOnly = False
        HabilitarBotones()
        cmdNuevo.Focus()
        ' Set before VerificarDatos below so the reload really happens and the new or changed row
        ' is in the list.
        CargarDatos = True

        ' After an update only the caption is restored; the list is reloaded later at the next
        ' navigation. After an insert the list is reloaded now and the last row is shown.
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        Else

            Limpiar()
            VerificarDatos()
            'Visualizacion del ultimo Registro
            BindingContext(dtCodigo).Position = BindingContext(dtCodigo).Count - 1
            AsignarDataBinds()
        End If

    End Sub

    ''' <summary>
    ''' Returns to the browse state. In update mode only the caption is reset and the edited values
    ''' remain on screen until the next navigation. After a new record the fields are cleared and
    ''' the list is reloaded.
    ''' </summary>
    Private Sub Cancelar()
        TextBox1.ReadOnly = False
        HabilitarBotones()
        cmdNuevo.Focus()
        CargarDatos = True

        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        Else
            Limpiar()
            VerificarDatos()
        End If

    End Sub

    ''' <summary>
    ''' Uses a modal frmMensaje and acts only on a Yes result. After a successful delete, the list
    ''' is reloaded and the record at the current position is shown.
    ''' </summary>
    Private Sub Eliminar()

        If Val(TextBox1.Tag) = 0 Then Exit Sub

        Dim frm As New frmMensaje
        frm.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
        frm.ShowDialog()

        If frm.DialogResult = Windows.Forms.DialogResult.Yes Then
            If SentMetodoAmortizacion.Eliminar(Val(TextBox1.Tag), TextBox1.Text, TextBox2.Text, Principal.UsuCodigo, Principal.EmpCodigo) = True Then
                Limpiar()
                CargarDatos = True
                VerificarDatos()
                Mensaje("Registro Eliminado")
            Else
                Mensaje("Registro no fue Eliminado")
            End If

        End If
        frm.Dispose()
        cmdNuevo.Focus()

    End Sub

    ''' <summary>
    ''' Each navigation command first calls VerificarDatos so a pending reload happens before
    ''' moving. The binding manager keeps Position within 0 to Count-1, so Anterior on the first row
    ''' stays on it.
    ''' </summary>
    Private Sub Primero()

        VerificarDatos()
        BindingContext(dtCodigo).Position = 0
        AsignarDataBinds()

    End Sub

    Private Sub Anterior()

        VerificarDatos()
        BindingContext(dtCodigo).Position -= 1
        AsignarDataBinds()

    End Sub

    Private Sub Siguiente()

        VerificarDatos()
        BindingContext(dtCodigo).Position += 1
        AsignarDataBinds()

    End Sub

    Private Sub Ultimo()

        VerificarDatos()
        BindingContext(dtCodigo).Position = BindingContext(dtCodigo).Count - 1
        AsignarDataBinds()

    End Sub

    ''' <summary>
    ''' Campo_clave_tablas is read after the search call returns, and 0 leaves the form unchanged.
    ''' The record is loaded directly by key, and the navigation position in dtCodigo is not moved.
    ''' </summary>
    Private Sub Buscar()

        MdBuscador.Buscar_Tabla("METODOAMORTIZACION", "DESMETODOAMORTIZACION", "CODMETODOAMORTIZACION", "NUMMETODOAMORTIZACION", "Buscar Metodos de Amortización", "", "", "", "", "", "", "", "", "", "", "", "")

        If Campo_clave_tablas = 0 Then Exit Sub

        TextBox1.Tag = Campo_clave_tablas
        AsignarDataBindsBuscar(Campo_clave_tablas)

    End Sub

    ''' <summary>
    ''' Removes all bindings so the controls hold plain values that can be edited without writing
    ''' into the DataTables.
    ''' </summary>
    Private Sub LimpiarDatabinds()

        Me.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()

        FlatCheckBox1.DataBindings.Clear()


    End Sub

    ''' <summary>
    ''' Binding TextBox1.Tag to dtCodigo copies the key of the row at the current BindingContext
    ''' position. That key then loads dtDescripcion, whose first row fills the number, description
    ''' and priority. All bindings are removed at the end, so only the copied values remain.
    ''' </summary>
    Private Sub AsignarDataBinds()

        LimpiarDatabinds()

        TextBox1.DataBindings.Add(New Binding("Tag", dtCodigo, "CODMETODOAMORTIZACION"))

        dtDescripcion.Rows.Clear()
        dtDescripcion = SentMetodoAmortizacion.DsRecorrerDescripcion(Val(TextBox1.Tag))

        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMETODOAMORTIZACION"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMETODOAMORTIZACION"))

        FlatCheckBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "PRIORIDAD"))

        ' The priority column arrives in Tag, and only a value of 1 checks the box; anything else,
        ' including an empty value, leaves it unchecked.
        If Val(FlatCheckBox1.Tag) = 1 Then
            FlatCheckBox1.Checked = True
        Else
            FlatCheckBox1.Checked = False
        End If

        LimpiarDatabinds()

    End Sub

    ''' <summary>
    ''' Same as AsignarDataBinds but with the key given directly, so dtCodigo and its position are
    ''' not used.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)

        LimpiarDatabinds()
        dtDescripcion.Clear()
        dtDescripcion = SentMetodoAmortizacion.DsRecorrerDescripcion(parametro)

        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMETODOAMORTIZACION"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMETODOAMORTIZACION"))
        FlatCheckBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "PRIORIDAD"))

        If Val(FlatCheckBox1.Tag) = 1 Then
            FlatCheckBox1.Checked = True
        Else
            FlatCheckBox1.Checked = False
        End If

        LimpiarDatabinds()

    End Sub


    ''' <summary>
    ''' Any character not found in StringCadena is discarded by setting Handled. Enter moves to the
    ''' description field only when its code is in StringCadena.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress

        Dim Kascii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(Kascii)) = 0 Then
            Kascii = 0
        Else
            If Kascii = System.Windows.Forms.Keys.Enter Then TextBox2.Focus()
        End If

        If Kascii = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Same filter as TextBox1. Here Enter moves to the save button, so the usual order is number,
    ''' then description, then save.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress

        Dim Kascii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(Kascii)) = 0 Then
            Kascii = 0
        Else
            If Kascii = System.Windows.Forms.Keys.Enter Then cmdGrabar.Focus()
        End If

        If Kascii = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' With only two input fields, both Up and Down simply switch to the other one;
    ''' TextBox2_KeyDown does the same in reverse.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                TextBox2.Focus()
                e.Handled = True
            Case Windows.Forms.Keys.Down
                TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                TextBox1.Focus()
                e.Handled = True

            Case Windows.Forms.Keys.Down
                TextBox1.Focus()
                e.Handled = True

        End Select
    End Sub

    ''' <summary>
    ''' The shared helper is given the save button, both text boxes, table and column names and the
    ''' company code. Whatever text it returns is shown through Mensaje.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Dim b As String
        b = funcion.crear_validated_codigo(cmdGrabar, TextBox1, TextBox2, "CODMETODOAMORTIZACION", "METODOAMORTIZACION", "NUMMETODOAMORTIZACION", EmpCodigo)
        Mensaje(b)
    End Sub

    Private Sub infCargo()
        Ver = New VerInformes
    End Sub

End Class
End Namespace
