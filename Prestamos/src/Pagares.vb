' A form for browsing promissory note records and updating their delivered and annulled status,
' drawn over a diagonal gradient whose colors and window state persist in ElriVo.xml. On load it
' clears the fields, sets captions, reads settings and fills dtCodigo with note codes for
' EmpCodigo. Each navigation or search moves to a code, fetches that note's details into
' dtDescripcion and copies them into the controls through short-lived bindings. Modificar switches
' to edit mode and Grabar sends the flags through SentPrestamo. The CargarDatos flag makes the
' next navigation reload the code list after a save, cancel or delete.
Imports System.ComponentModel, System.Data.SqlClient, System.Xml
Imports System.IO
Imports System.Reflection
Namespace Prestamos
Partial Public Class Pagares
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Data-access object behind every list load, detail fetch, update and delete on this form.
    ''' </summary>
    Dim SentPrestamo As New SentPrestamo.Prestamo
    ''' <summary>
    ''' True means dtCodigo is stale and VerificarDatos must reload it before the next move; it
    ''' starts True so the first load fills it.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' dtCodigo holds the code list that navigation walks through; dtDescripcion holds only the
    ''' details of the note on screen.
    ''' </summary>
    Dim dtCodigo, dtDescripcion As DataTable
    ''' <summary>
    ''' Color names written back to ElriVo.xml on closing; they are only set when a color picker
    ''' raises ColorChanged.
    ''' </summary>
    Dim Color1, Color2 As String
    ''' <summary>
    ''' Report order passed to the report query: 1 when the user typed 2 in the right-click prompt,
    ''' otherwise 0.
    ''' </summary>
    Dim tipo As Byte

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        ' Repaints so the gradient picks up the new color at once.
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim brush As System.Drawing.Brush
        Try
            ' The gradient runs from the top-left color to the bottom-right color across the whole
            ' client area.
            brush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(brush, Me.ClientRectangle)
        Catch ex As Exception
        Finally
            ' Painting errors are swallowed by the empty Catch, but the brush is still disposed
            ' whenever it was created.
            If Not (brush Is Nothing) Then brush.Dispose()
        End Try
    End Sub

    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The gradient is sized to ClientRectangle, so it must be redrawn after every resize.
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Keys are matched against the form's Name: for a form named Pagares, key Pagares gives the
    ''' window state ("1" is maximized, anything else normal), and PagaresColor1 and PagaresColor2
    ''' give color names.
    ''' </summary>
    Private Sub Configuraciones()
        Dim f As Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim file As String = f.Location
        Dim appPath As String = file
        appPath = System.IO.Path.GetDirectoryName(file)
        ' Settings come from ElriVo.xml next to the executing assembly. The file and its
        ' configuration/Usuario element must exist or loading fails.
        Dim fil As New System.IO.FileInfo(appPath & "\ElriVo.xml")
        Dim doc As New XmlDocument
        doc.Load(fil.FullName)
        Dim nodo As XmlNode
        ' Only children of configuration/Usuario named add are read; any other node is skipped.
        For Each nodo In doc("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    Me.TopLeftColor.Color = System.Drawing.Color.FromName(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    Me.BottomRightColor.Color = System.Drawing.Color.FromName(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If

            End If
        Next
    End Sub
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim f As Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim file As String = f.Location
        Dim appPath As String = file
        appPath = System.IO.Path.GetDirectoryName(file)
        Dim fil As New System.IO.FileInfo(appPath & "\ElriVo.xml")
        Dim doc As New XmlDocument
        doc.Load(fil.FullName)
        Dim nodo As XmlNode
        ' Only keys that already exist in the file are updated; no missing entry is ever added.
        For Each nodo In doc("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If

                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color2
                End If

            End If
        Next
        ' Overwrites ElriVo.xml in place, so the file must be writable when the form closes.
        doc.Save(fil.FullName)
    End Sub
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim intKeyAscii As Short = Asc(e.KeyChar)
        ' Character 27 is Escape, which closes the form; Texto attaches this handler to KeyPress.
        If intKeyAscii = 27 Then Me.Close()
    End Sub
    ''' <summary>
    ''' Browse mode: navigation, search, delete and modify are on, and save and cancel are off.
    ''' DeshabilitarBotones is its exact mirror for edit mode.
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
    Private Sub VerificarDatos()
        ' Reloads only when flagged, so plain navigation keeps the current list and position.
        If CargarDatos Then
            ' dtCodigo must already exist, which is why _Load calls Texto before this method.
            dtCodigo.Rows.Clear()
            dtCodigo = SentPrestamo.DsRecorrerCodigoPAGARE(EmpCodigo)
            AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub
    Private Sub Limpiar()
        ' A Tag of 0 means no note is selected; Eliminar refuses to act while it is 0.
        txtCodPagare.Tag = 0
        txtCodPagare.Text = ""
        txtNroPagare.Text = ""
        txtFecha.Text = ""
        txtDeudor.Text = ""
        txtDireccion.Text = ""
        txtCedula.Text = ""
        txtImporte.Text = ""
        txtFechaEntrega.Text = ""
        txtPersonaEntrega.Text = ""
        chkAnulado.Checked = False
        chkEntregado.Checked = False
    End Sub
    Private Sub Texto()
        ' Creates both tables that VerificarDatos and AsignarDataBinds clear, so this must run
        ' before any navigation.
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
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
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The handler sequence matters: Texto builds the tables, Configuraciones restores settings
        ' and only then does VerificarDatos fetch and show the first note.
        txtCodPagare.SendToBack()
        Limpiar()
        AsignarEventos(Me)
        Texto()
        Configuraciones()
        HabilitarBotones()
        VerificarDatos()
    End Sub
    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
    End Sub

    Private Sub cmdModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Modificar()
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Grabar()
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
    End Sub

    Private Sub cmdReporte_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdReporte.MouseDown
        If e.Button = MouseButtons.Right Then
            Dim rpt As String
            ' A canceled prompt returns an empty string, which falls to the else branch and gives
            ' order 0.
            rpt = InputBox("Ingrese el orden del reporte" & vbCrLf & "1 Orden Alfabético" & vbCrLf & "2 Orden Numerico")
            If rpt = CStr(2) Then
                tipo = 1
            Else
                tipo = 0
            End If
        End If
    End Sub
    Private Sub Modificar()
        DeshabilitarBotones()
        ' This caption marks modify mode; Grabar and Cancelar test it to choose what to do
        ' afterwards.
        cmdGrabar.Text = "&Grabar Mod."
        chkAnulado.Enabled = True
        ' The delivery fields stay read-only until chkEntregado is checked, which unlocks them.
        chkEntregado.Enabled = True

    End Sub
    Private Sub Grabar()
        Dim parEntregado As Integer
        Dim paranulado As Integer

        If chkEntregado.Checked Then
            parEntregado = 1
        Else
            parEntregado = 0
        End If

        If chkAnulado.Checked Then
            paranulado = 1
        Else
            paranulado = 0
        End If

        ' Flags go as 1 or 0, with the note code taken from txtCodPagare.Tag and trimmed delivery
        ' date and person text. On failure the method exits while still in edit mode, so the user
        ' can correct the data and save again.
        If SentPrestamo.ModificarPAGARE(Val(txtCodPagare.Tag), parEntregado, paranulado, txtFechaEntrega.Text.Trim, txtPersonaEntrega.Text.Trim, UsuCodigo, EmpCodigo) = True Then
            Mensaje("Registro Modificado")
        Else
            Mensaje("Registro No se Modifico")
            Exit Sub
        End If
        chkAnulado.Enabled = False
        chkEntregado.Enabled = False
        txtFechaEntrega.ReadOnly = True
        txtPersonaEntrega.ReadOnly = True

        HabilitarBotones()
        cmdNuevo.Focus()
        ' Forces the next navigation to reload the code list so it reflects the update.
        CargarDatos = True

        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        Else
            ' Any other caption means a new record was saved: the list is reloaded and the last
            ' row is shown.
            Limpiar()
            VerificarDatos()
            Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
            AsignarDataBinds()
        End If
    End Sub
    Private Sub Cancelar()
        HabilitarBotones()
        ' In modify mode nothing is reloaded, so edited check boxes stay on screen until the next
        ' move or search.
        CargarDatos = True
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        Else
            Limpiar()
            VerificarDatos()
        End If
    End Sub
    Private Sub Primero()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = 0
        AsignarDataBinds()
    End Sub
    Private Sub Anterior()
        VerificarDatos()
        ' CurrencyManager clamps out-of-range positions, so pressing Anterior on the first row
        ' sets -1 and stays at 0; Siguiente on the last row stays put the same way.
        Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Position - 1
        AsignarDataBinds()
    End Sub
    Private Sub Siguiente()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Position + 1
        AsignarDataBinds()
    End Sub
    Private Sub Ultimo()
        VerificarDatos()
        ' With three codes, Count - 1 = 2 selects the third row.
        Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
        AsignarDataBinds()
    End Sub
    Private Sub Buscar()
        ' Style 103 in SQL Server formats the issue date as dd/mm/yyyy for the search grid.
        ' Buscar_Tabla leaves the chosen key in campo_clave_tablas, with 0 when nothing was
        ' picked.
        Buscar_Tabla("PAGARE", "CONVERT(VARCHAR(10), FECHAEMISION, 103)", "CODPAGARE", "NUMPAGARE", "Buscar Pagaré", "", "", "", "", "", "", "", "", "", "", "", "")
        If CDbl(campo_clave_tablas) <> 0 Then
            txtCodPagare.Tag = campo_clave_tablas
            ' The search shows a note without moving dtCodigo's position, so the next Siguiente
            ' continues from the previous list row.
            AsignarDataBindsBuscar(campo_clave_tablas)
        End If
    End Sub
    Private Sub LimpiarDatabinds()
        ' Bindings must be cleared before rebinding, since adding a second binding to the same
        ' property raises an error.
        Me.DataBindings.Clear()
        txtCodPagare.DataBindings.Clear()
        txtNroPagare.DataBindings.Clear()
        txtFecha.DataBindings.Clear()
        txtDeudor.DataBindings.Clear()
        txtDireccion.DataBindings.Clear()
        txtCedula.DataBindings.Clear()
        txtImporte.DataBindings.Clear()
        chkAnulado.DataBindings.Clear()
        chkEntregado.DataBindings.Clear()
        txtFechaEntrega.DataBindings.Clear()
        txtPersonaEntrega.DataBindings.Clear()
    End Sub
    Private Sub AsignarDataBinds()
        LimpiarDatabinds()
        ' The binding fills Tag from the current dtCodigo row, and the next lines read that Tag to
        ' fetch the matching details.
        txtCodPagare.DataBindings.Add(New Binding("Tag", dtCodigo, "CODPAGARE"))
        dtDescripcion.Rows.Clear()
        dtDescripcion = SentPrestamo.DsRecorrerDescripcionPAGARE(Val(txtCodPagare.Tag))
        EnlazarDescripcion()
    End Sub
    ''' <summary>
    ''' Shows the note loaded in dtDescripcion.
    ''' </summary>
    Private Sub EnlazarDescripcion()
        txtNroPagare.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPAGARE"))
        txtFecha.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAEMISION"))
        txtDeudor.DataBindings.Add(New Binding("Text", dtDescripcion, "NOMBRE"))
        txtDireccion.DataBindings.Add(New Binding("Text", dtDescripcion, "DIRECCION"))
        txtCedula.DataBindings.Add(New Binding("Text", dtDescripcion, "CEDULA"))
        txtImporte.DataBindings.Add(New Binding("Text", dtDescripcion, "IMPORTE"))
        ' Reformats the amount the binding just filled, using funcion.Ponerpuntos.
        txtImporte.Text = funcion.Ponerpuntos(txtImporte.Text)
        chkAnulado.DataBindings.Add(New Binding("Tag", dtDescripcion, "ANULADO"))
        chkEntregado.DataBindings.Add(New Binding("Tag", dtDescripcion, "ENTREGADO"))

        ' The flags arrive as 1 or 0 in Tag and are turned into check states by hand.
        If chkAnulado.Tag = 1 Then
            chkAnulado.Checked = True
        ElseIf chkAnulado.Tag = 0 Then
            chkAnulado.Checked = False
        End If

        If chkEntregado.Tag = 1 Then
            chkEntregado.Checked = True
        ElseIf chkEntregado.Tag = 0 Then
            chkEntregado.Checked = False
        End If

        txtFechaEntrega.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAENTREGA"))
        txtPersonaEntrega.DataBindings.Add(New Binding("Text", dtDescripcion, "PERSONAENTREGA"))

        ' Unbinding straight away leaves the fetched values as plain copies, so edits never flow
        ' back into dtDescripcion; Grabar reads the controls directly.
        LimpiarDatabinds()
    End Sub
    ''' <summary>
    ''' Refreshes the text fields, check boxes and delivery fields from the given note.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)
        LimpiarDatabinds()
        dtDescripcion.Clear()
        ' Fetches the details for the code chosen in the search rather than for the current
        ' dtCodigo row.
        dtDescripcion = SentPrestamo.DsRecorrerDescripcionPAGARE(parametro)
        EnlazarDescripcion()
    End Sub
    Private Sub infEstadoCivil()
        Ver = New VerInformes
        reporte = New Reportes.infEstadoCivil
        ' The report data comes from informe.infEstadoCivil, with tipo choosing the order set in
        ' the right-click prompt.
        reporte.SetDataSource(informe.infEstadoCivil(tipo))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

    Private Sub chkEntregado_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEntregado.CheckedChanged
        If chkEntregado.Checked = True Then
            If txtFechaEntrega.Text = "" Then
                ' Fills an empty delivery date with the current date and time as text in the
                ' current culture, but keeps any existing date.
                txtFechaEntrega.Text = Date.Now
            End If
            txtFechaEntrega.ReadOnly = False
            txtPersonaEntrega.ReadOnly = False
            txtPersonaEntrega.Focus()
        Else
            txtFechaEntrega.ReadOnly = True
            txtPersonaEntrega.ReadOnly = True
        End If
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Cancelar()
        ' Cancel also relocks the flags and delivery fields, which Cancelar itself leaves alone.
        chkAnulado.Enabled = False
        chkEntregado.Enabled = False
        txtFechaEntrega.ReadOnly = True
        txtPersonaEntrega.ReadOnly = True
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Eliminar()
    End Sub
    Private Sub Eliminar()
        If Val(txtCodPagare.Tag) <> 0 Then
            Dim msg As New frmMensaje
            msg.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
            msg.ShowDialog()
            ' Deletion proceeds only when the dialog returns Yes; any other result leaves the
            ' record untouched.
            If msg.DialogResult = Windows.Forms.DialogResult.Yes Then
                If SentPrestamo.EliminarPAGARE(Val(txtCodPagare.Tag), UsuCodigo, EmpCodigo) = True Then
                    Limpiar()
                    ' The cleared fields stay blank until the next navigation, which reloads the
                    ' list without the deleted note.
                    CargarDatos = True
                    Mensaje("Registro Eliminado")
                Else
                    Mensaje("Registro no fue Eliminado")
                End If
            End If
        End If
        cmdNuevo.Focus()
    End Sub
End Class
End Namespace
