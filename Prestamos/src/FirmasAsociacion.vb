' Windows Forms screen that keeps, per company, signature records for an association: an
' association code, start and due dates, an observation, and a grid of described signature images.
' Record codes are loaded into dtCodigo and browsed through the form's BindingContext. Each move
' copies the chosen record into the controls by binding and then unbinding, and rebuilds dtDetalle
' from stored image bytes. New and edited detail rows get their bytes by reading an image file
' from disk, so stored images are first written to temporary files, which are deleted on clearing
' and closing. cmdGrabar's enabled state separates browsing from editing, and its caption chooses
' between insert and update.
Imports sentFirmasAsociacion.FirmasAsociacion
Imports System.IO

Namespace Prestamos
Public Class FirmasAsociacion

    ''' <summary>
    ''' All record queries, and the insert, update and delete of a signature record, go through this
    ''' one instance.
    ''' </summary>
    Dim sentFirmasAsociacion As New sentFirmasAsociacion.FirmasAsociacion
    ''' <summary>
    ''' Reload flag for VerificarDatos. It is True at start and after a save, a cancel or a delete,
    ''' so the next navigation fetches dtCodigo again; it becomes False once the list is loaded.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' One row per signature record of the company, with its CODFIRMA. The navigation buttons move
    ''' the BindingContext position over this table, while dtDescripcion holds the header fields of
    ''' the current code, fetched again on each move.
    ''' </summary>
    Dim dtCodigo As DataTable
    Dim dtDescripcion As DataTable
    ''' <summary>
    ''' Colour names taken in ColorChanged and written to ElriVo.xml when the form closes.
    ''' </summary>
    Dim Color1, Color2 As String
    Dim tipo As Byte

    ''' <summary>
    ''' Rows shown in dgDetalle and passed whole to Insertar, Modificar and Eliminar. The table name
    ''' must stay "dtDetalle" to match the grid style's MappingName.
    ''' </summary>
    Dim dtDetalle As DataTable
    ''' <summary>
    ''' Scratch row and row number used by MakeDataset when it appends a detail.
    ''' </summary>
    Dim newRow1 As DataRow
    Dim i As Integer

    ''' <summary>
    ''' Path of the image file whose bytes MakeDataset stores. It is set by the picture dialog or by
    ''' the temporary copies written in CargarDetalle and dgDetalle_MouseUp.
    ''' </summary>
    Dim direccionImagen As String = ""
    ''' <summary>
    ''' Last temporary image file written; Limpiar and _Closing delete it.
    ''' </summary>
    Dim direccionTemporal As String = ""
    Dim MemoryFile As System.IO.MemoryStream
    ''' <summary>
    ''' Buffer for image bytes as they move between files, the detail table and PictureBox1.
    ''' </summary>
    Dim datos() As Byte
    Dim Files As System.IO.FileStream
    ''' <summary>
    ''' Grid row being edited. A value of -1 means the next MakeDataset appends a row; 0 or more,
    ''' set by clicking the grid, means it rewrites the current row.
    ''' </summary>
    Dim linea As Integer
    ''' <summary>
    ''' Temporary image paths written by CargarDetalle, indexed by detail row. The declaration gives
    ''' 101 slots, indexes 0 to 100.
    ''' </summary>
    Dim graficos(100) As String

    ''' <summary>
    ''' MakeTable runs here so that dtDetalle exists before _Load calls Limpiar, which clears its
    ''' rows.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()
        MakeTable()
    End Sub

    ''' <summary>
    ''' Refresh repaints the gradient with the new colours. The names are kept so they can be saved
    ''' to ElriVo.xml when the form closes.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Paints the whole client area as a diagonal gradient from TopLeftColor to BottomRightColor.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim BackBrush As Brush

        Try
            ' An empty client rectangle, as when the form is minimized, makes the
            ' LinearGradientBrush constructor throw. The empty Catch then skips painting, and
            ' Finally finds BackBrush still Nothing.
            BackBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(BackBrush, Me.ClientRectangle)
        Catch
        Finally
            If Not BackBrush Is Nothing Then
                BackBrush.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The grid's description column width depends on the form width, so the style is rebuilt on
    ''' every resize.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        MakeStyle()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads this form's preferences from ElriVo.xml beside the executing assembly. Key = form
    ''' name ("1" maximizes). Name &amp; "Color1"/"Color2" give the gradient colours by name, and
    ''' name &amp; "Ultimo"/"Nuevo" the startup checkboxes. Doc.Load throws if the file is missing,
    ''' and nothing here catches it.
    ''' </summary>
    Private Sub Configuraciones()
        Dim ensamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim ruta As System.IO.FileInfo = New System.IO.FileInfo(System.IO.Path.GetDirectoryName(ensamblado.Location) + "\ElriVo.xml")

        Dim Doc As New System.Xml.XmlDocument
        Dim nodo As System.Xml.XmlNode
        Doc.Load(ruta.FullName)

        ' Walks the children of configuration/Usuario and compares each add node with all five
        ' keys, so the order of the entries in the file does not matter.
        For Each nodo In CType(Doc("configuration")("Usuario"), System.Xml.XmlNode)
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If

                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    TopLeftColor.Color = Color.FromName(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If

                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    BottomRightColor.Color = Color.FromName(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If

                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Ultimo" Then
                    ' Val turns the stored text into a number, which becomes Boolean by a nonzero
                    ' test: "1" checks the box and "0" unchecks it.
                    CheckBox2.Checked = Val(nodo.Attributes.GetNamedItem("value").Value)
                End If

                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Nuevo" Then
                    CheckBox1.Checked = Val(nodo.Attributes.GetNamedItem("value").Value)
                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes the current settings back into the matching add nodes of ElriVo.xml, then removes
    ''' temporary image files. Keys missing from the file are not created, since the loop changes
    ''' existing nodes and adds none.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim ensamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim ruta As System.IO.FileInfo = New System.IO.FileInfo(System.IO.Path.GetDirectoryName(ensamblado.Location) + "\ElriVo.xml")
        Dim Dir As Integer
        Dim Doc As New System.Xml.XmlDocument
        Dim nodo As System.Xml.XmlNode
        Doc.Load(ruta.FullName)

        For Each nodo In CType(Doc("configuration")("Usuario"), System.Xml.XmlNode)
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Maximized is stored as "1" and any other state as "0", the same codes
                    ' Configuraciones reads.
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

                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Ultimo" Then
                    If CheckBox2.Checked Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If

                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Nuevo" Then
                    If CheckBox1.Checked Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If

            End If
        Next

        ' Saving comes first, so an exception here leaves the handler before any temporary file is
        ' touched.
        Doc.Save(ruta.FullName)

        ' With no image in PictureBox1, Dispose throws and the Delete of direccionTemporal is
        ' skipped, but Finally still clears the box.
        Try
            PictureBox1.Image.Dispose()
            System.IO.File.Delete(direccionTemporal)
        Catch ex As Exception
        Finally
            PictureBox1.Image = Nothing
        End Try

        Try
            Dim s As Integer
            ' Entries that are Nothing or empty are skipped. The first failing Delete ends the
            ' loop through the Catch, leaving later files in place.
            For s = 0 To graficos.Length - 1
                If graficos.GetValue(s) <> Nothing Then
                    System.IO.File.Delete(graficos.GetValue(s))
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Attached to the form's KeyPress in Texto. Character code 27 is Escape, which closes the form
    ''' and so runs _Closing.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Browsing mode: of these buttons, all are on except Grabar and Cancelar. Other handlers test
    ''' cmdGrabar.Enabled to tell whether the form is editing.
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
    ''' Editing mode, the reverse of HabilitarBotones: of these buttons, Grabar and Cancelar alone
    ''' stay on. That also enables the detail links and the grid click handling.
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
    ''' Fetches the company's record list when CargarDatos is set, then shows the current record.
    ''' Because dtCodigo becomes a new table object, BindingContext(dtCodigo) hands back a new
    ''' manager whose position starts at the first row.
    ''' </summary>
    Private Sub VerificarDatos()
        If CargarDatos Then
            ' Empties the old table before the reference is replaced. The first call relies on
            ' Texto having created the table.
            dtCodigo.Rows.Clear()
            dtCodigo = sentFirmasAsociacion.DsRecorrerCodigo(Principal.EmpCodigo)
            AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub

    ''' <summary>
    ''' Returns the form to a blank record. Tag 0 on TextBox1 and TextBox4 means no association and
    ''' no record code, linea -1 makes the next detail an append, and the temporary image files are
    ''' deleted.
    ''' </summary>
    Private Sub Limpiar()
        TextBox1.Tag = 0
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox4.Tag = 0
        TextBox4.Text = ""
        Label2.Text = ""
        Fecha1.ResetText()
        Fecha2.ResetText()

        direccionImagen = ""
        dtDetalle.Rows.Clear()
        dgDetalle.DataSource = Nothing
        linea = -1

        Try
            System.IO.File.Delete(direccionTemporal)
        Catch ex As Exception
        Finally
            PictureBox1.Image = Nothing
        End Try
        direccionTemporal = ""

        Try
            Dim s As Integer
            For s = 0 To graficos.Length - 1
                If graficos.GetValue(s) <> Nothing Then
                    System.IO.File.Delete(graficos.GetValue(s))
                End If
            Next
        Catch ex As Exception
        End Try

        ' Clears indexes 0 to 99 of graficos.
        Array.Clear(graficos, 0, 100)
    End Sub

    ''' <summary>
    ''' Sets the captions and tooltips. It also creates the two empty tables that VerificarDatos and
    ''' AsignarDataBinds clear before replacing, so _Load calls it before any navigation.
    ''' </summary>
    Private Sub Texto()

        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")

        Label1.Text = "Asociación*"
        Label3.Text = "Fecha Inicio"
        Label4.Text = "Fecha de Vencimiento"
        Label5.Text = "Observación"
        Label6.Text = "Descripción"
        CheckBox1.Text = "Nuevo"
        CheckBox2.Text = "Último"
        cmdNuevo.Text = "&Nuevo"
        cmdGrabar.Text = "&Grabar"
        cmdCancelar.Text = "&Cancelar"
        cmdEliminar.Text = "&Eliminar"
        cmdBuscar.Text = "&Buscar"
        cmdPrimero.Text = "&Primero"
        cmdAnterior.Text = "&Anterior"
        cmdSiguiente.Text = "&Siguiente"
        cmdUltimo.Text = "&Ultimo"

        Tool1.SetToolTip(cmdNuevo, "Crea un registro nuevo")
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
    ''' Startup order: Texto creates the tables, Limpiar blanks the fields, and Configuraciones
    ''' restores the checkboxes, which then pick the first view. "Nuevo" wins over "Último"; with
    ''' neither checked, the list loads at its first record.
    ''' </summary>
    Private Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Principal.AsignarEventos(Me)
        Texto()
        Limpiar()
        Configuraciones()
        HabilitarBotones()

        If CheckBox1.Checked Then
            Nuevo()
        Else
            If CheckBox2.Checked Then
                Ultimo()
            Else
                VerificarDatos()
            End If
        End If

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

    ''' <summary>
    ''' Enters editing mode with a blank record and a fresh dtDetalle; the start date defaults to
    ''' today.
    ''' </summary>
    Private Sub Nuevo()
        DeshabilitarBotones()
        Limpiar()
        MakeTable()
        Fecha1.Text = Today
        TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Allows the current record to be edited unless loan request details in this company already
    ''' refer to its CODFIRMA (TextBox4.Tag). On success the Grabar caption becomes "&amp;Grabar
    ''' Mod.", which Grabar reads to choose an update, and the association and dates become
    ''' read-only.
    ''' </summary>
    Private Sub Modificar()

        Dim lngResult As Long
        lngResult = Principal.funcion.Validar_Tabla("SD.CODFIRMA", "ASOCIACIONSOLICITUDDET SD INNER JOIN ASOCIACIONSOLICITUDPRESTAMO S ON SD.CODSOLICITUD = S.CODSOLICITUD ", " S.CODEMPRESA = " & Principal.EmpCodigo & " AND SD.CODFIRMA ", Val(TextBox4.Tag) & "' ----", Principal.EmpCodigo)

        ' A nonzero result from Validar_Tabla blocks editing.
        If lngResult <> 0 Then
            Principal.Mensaje("Estas Firmas no se pueden modificar " + vbNewLine + " porque existe/n solicitud/es con este registro")
        Else
            DeshabilitarBotones()
            cmdGrabar.Text = "&Grabar Mod."
            TextBox1.ReadOnly = True
            Fecha1.ReadOnly = True
            Fecha2.ReadOnly = True
        End If
    End Sub

    ''' <summary>
    ''' Validates the header, then inserts or updates according to the Grabar caption: "&amp;Grabar"
    ''' inserts, and "&amp;Grabar Mod." updates the record in TextBox4.Tag. On failure the form
    ''' stays in editing mode with its data kept.
    ''' </summary>
    Private Sub Grabar()

        If TextBox1.Text.Trim = "" Then
            Principal.Mensaje("Ingrese una Asociación")
            TextBox1.Focus()
            Exit Sub
        End If

        If Fecha1.FechaCadena = "" Then
            Principal.Mensaje("Ingrese Fecha de Inicio")
            Fecha1.Focus()
            Exit Sub
        End If

        If Fecha2.FechaCadena = "" Then
            Principal.Mensaje("Ingrese Fecha de Vencimiento")
            Fecha2.Focus()
            Exit Sub
        Else
            ' Equal dates pass, so a start and due date on the same day are accepted; a due date
            ' before the start is rejected.
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Principal.Mensaje("La Fecha de Vencimiento debe ser mayor a la Fecha de Inicio")
                Fecha2.Focus()
                Exit Sub
            End If
        End If

        'registro nuevo
        If cmdGrabar.Text = "&Grabar" Then
            ' The new record goes in with the association code from TextBox1.Tag, the trimmed
            ' observation and every detail row, including its image bytes.
            If Not sentFirmasAsociacion.Insertar(Val(TextBox1.Tag), Fecha1.FechaCadena, Fecha2.FechaCadena, RTrim(TextBox4.Text), dtDetalle, Principal.SucCodigo, Principal.UsuCodigo, Principal.EmpCodigo) Then
                Principal.Mensaje("El registro no se ha guardado")
                Exit Sub
            Else
                Principal.Mensaje("Registro guardado correctamente")
            End If
        Else
            If Not sentFirmasAsociacion.Modificar(Val(TextBox4.Tag), Val(TextBox1.Tag), TextBox1.Text, Fecha1.FechaCadena, Fecha2.FechaCadena, dtDetalle, RTrim(TextBox4.Text), Principal.SucCodigo, Principal.UsuCodigo, Principal.EmpCodigo) Then
                Principal.Mensaje("El registro no se ha modificado")
                Exit Sub
            Else
                Principal.Mensaje("Registro modificado correctamente")
            End If
        End If

        TextBox1.ReadOnly = False
        Fecha1.ReadOnly = False
        Fecha2.ReadOnly = False

        'habilita los botones para nuevas opciones y refresca el datagrid
        HabilitarBotones()
        cmdNuevo.Focus()
        ' Setting CargarDatos makes the Ultimo call below fetch the list again.
        CargarDatos = True
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        End If

        ' After saving, a checked "Nuevo" opens another blank record; otherwise the last record of
        ' the reloaded list is shown.
        If CheckBox1.Checked Then
            Nuevo()
        Else
            Ultimo()
        End If
    End Sub

    ''' <summary>
    ''' Leaves editing mode. After a modify it only restores the Grabar caption, leaving the fields
    ''' as edited until the next navigation reloads them. After a new record it clears the form and
    ''' reloads the list.
    ''' </summary>
    Private Sub Cancelar()
        TextBox1.ReadOnly = False
        TextBox2.ReadOnly = False
        Fecha1.ReadOnly = False
        Fecha2.ReadOnly = False
        TextBox4.ReadOnly = False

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
    ''' Deletes the shown record after confirmation. TextBox1.Tag stays 0 on a blank form, so there
    ''' the question is never asked.
    ''' </summary>
    Private Sub Eliminar()

        'PREGUNTA ANTES ELIMINAR
        If Val(TextBox1.Tag) <> 0 Then
            Dim f As New frmMensaje
            f.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
            f.ShowDialog()
            If f.DialogResult = DialogResult.Yes Then
                ' On success the form is cleared and the list reloaded. CargarDatos is set first,
                ' or VerificarDatos would keep the old list.
                If sentFirmasAsociacion.Eliminar(Val(TextBox4.Tag), Val(TextBox1.Tag), Fecha1.FechaCadena, Fecha2.FechaCadena, RTrim(TextBox4.Text), dtDetalle, Principal.SucCodigo, Principal.UsuCodigo, Principal.EmpCodigo) Then
                    Limpiar()
                    CargarDatos = True
                    VerificarDatos()
                    Principal.Mensaje("Registro Eliminado")
                Else
                    Principal.Mensaje("Registro no fue Eliminado")
                End If
            End If
        End If
        cmdNuevo.Focus()
    End Sub

    ''' <summary>
    ''' Each move reloads the list if needed, sets the position, and copies that row into the
    ''' controls through AsignarDataBinds.
    ''' </summary>
    Private Sub Primero()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = 0
        AsignarDataBinds()
    End Sub

    Private Sub Anterior()
        VerificarDatos()
        ' The CurrencyManager keeps the position within the row range, so Anterior on the first
        ' row and Siguiente on the last leave it where it is.
        Me.BindingContext(dtCodigo).Position -= 1
        AsignarDataBinds()
    End Sub

    Private Sub Siguiente()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position += 1
        AsignarDataBinds()
    End Sub

    Private Sub Ultimo()
        VerificarDatos()
        ' Count - 1 is the last index: with 5 records, the position becomes 4.
        Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
        AsignarDataBinds()
    End Sub

    ''' <summary>
    ''' Opens the shared search over non-deleted signature records of the company, showing the
    ''' description, start date and due date. A nonzero Campo_clave_tablas after the call is the
    ''' chosen CODFIRMA. It goes into TextBox4.Tag first because CargarDetalle reads the record code
    ''' from there.
    ''' </summary>
    Private Sub Buscar()
        Buscar_Tabla("ASOCIACIONFIRMA F, ASOCIACION A", "A.DESCRIPCION", "F.CODFIRMA", "CONVERT(VARCHAR(10),F.FECHAINICIO,103) ", "Buscar Firmas", "F.CODASOCIACION = A.CODASOCIACION AND F.ELIMINADO = 0 AND F.CODEMPRESA = ", "", "", "CONVERT(VARCHAR(10),F.FECHAVENCIMIENTO,103)", "Fecha de Vencimiento", "", "", "", "", "", "", "")
        If Campo_clave_tablas <> 0 Then
            TextBox4.Tag = Campo_clave_tablas
            AsignarDataBindsBuscar(Campo_clave_tablas)
        End If
    End Sub

    ''' <summary>
    ''' Removes every binding the record screen creates. The controls keep their last values but no
    ''' longer follow dtCodigo or dtDescripcion.
    ''' </summary>
    Private Sub LimpiarDatabinds()
        Me.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        Label2.DataBindings.Clear()
        Fecha1.DataBindings.Clear()
        Fecha2.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
    End Sub

    ''' <summary>
    ''' Copies the current dtCodigo row into the controls. Binding TextBox4.Tag to CODFIRMA pushes
    ''' the current code into Tag, that code fetches the header into dtDescripcion, and further
    ''' bindings push its fields. CargarDetalle then rebuilds the grid for the same code, and the
    ''' bindings are dropped so the fields can be edited freely.
    ''' </summary>
    Private Sub AsignarDataBinds()
        LimpiarDatabinds()
        TextBox4.DataBindings.Add(New Binding("Tag", dtCodigo, "CODFIRMA"))

        dtDescripcion.Rows.Clear()
        dtDescripcion = sentFirmasAsociacion.DsRecorrerDescripcion(Val(TextBox4.Tag))

        TextBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODASOCIACION"))
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMASOCIACION"))
        Label2.DataBindings.Add(New Binding("Text", dtDescripcion, "DESASOCIACION"))
        Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAINICIO"))
        Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAVENCIMIENTO"))
        ' TextBox4 carries two values: the record code in Tag, from dtCodigo, and the observation
        ' in Text, from dtDescripcion.
        TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "OBSERVACION"))

        Dim s As Integer
        ' Temporary files of the previous record are deleted before CargarDetalle writes new ones,
        ' starting again at index 0.
        For s = 0 To graficos.Length - 1
            If graficos.GetValue(s) <> Nothing Then
                System.IO.File.Delete(graficos.GetValue(s))
            End If
        Next
        Array.Clear(graficos, 0, 100)

        CargarDetalle()
        LimpiarDatabinds()
    End Sub

    ''' <summary>
    ''' Same steps as AsignarDataBinds, but for a code chosen in Buscar, which has already put it in
    ''' TextBox4.Tag; the dtCodigo position is not moved.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)
        LimpiarDatabinds()
        dtDescripcion.Clear()
        dtDescripcion = sentFirmasAsociacion.DsRecorrerDescripcion(parametro)

        TextBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODASOCIACION"))
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMASOCIACION"))
        Label2.DataBindings.Add(New Binding("Text", dtDescripcion, "DESASOCIACION"))
        Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAINICIO"))
        Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAVENCIMIENTO"))
        TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "OBSERVACION"))

        Dim s As Integer
        For s = 0 To graficos.Length - 1
            If graficos.GetValue(s) <> Nothing Then
                System.IO.File.Delete(graficos.GetValue(s))
            End If
        Next
        Array.Clear(graficos, 0, 100)

        CargarDetalle()
        LimpiarDatabinds()
    End Sub

    ''' <summary>
    ''' Accepts digits, Backspace, Enter and "*"; any other key is swallowed by setting KeyAscii to
    ''' 0 and e.Handled. Enter moves to Fecha1. "*" opens the association search and, on a pick,
    ''' fills the code, number and description without typing the "*" itself.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim cad As String = "0123456789" & Chr(Keys.Back) & Chr(Keys.Enter) & "*"
        If InStr(cad, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha1.Focus()
            End If
            If KeyAscii = 42 Then
                Buscar_Tabla("ASOCIACION", "DESCRIPCION", "CODASOCIACION", "NUMASOCIACION", "Buscar Asociación", "ELIMINADO = 0 AND CODEMPRESA = ")
                If Campo_clave_tablas <> 0 Then
                    TextBox1.Tag = Campo_clave_tablas
                    TextBox1.Text = Campo_numero_tablas
                    Label2.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Keys not in Principal.StringCadena are dropped. Enter follows the chain TextBox1, Fecha1,
    ''' Fecha2, TextBox4, TextBox2, PictureBox1.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(Principal.StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                PictureBox1.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(Principal.StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox2.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Here "*" shows the date control's own Mensaje text.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(Principal.StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then Fecha2.Focus()
            If KeyAscii = 42 Then Principal.Mensaje(Fecha1.Mensaje)
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(Principal.StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TextBox4.Focus()
            If KeyAscii = 42 Then Principal.Mensaje(Fecha2.Mensaje)
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Up and Down cycle the header fields in the order TextBox1, Fecha1, Fecha2, TextBox4 and back
    ''' to TextBox1. TextBox2 goes up to TextBox4 and down to PictureBox1.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus()
                e.Handled = True
            Case Keys.Down
                PictureBox1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha2.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox4.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Passes TextBox1, Label2 and cmdGrabar to the shared check against the company's non-deleted
    ''' associations by NUMASOCIACION, and hands the text it returns to Principal.Mensaje.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Principal.Mensaje(Principal.funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox1, Label2, "CODASOCIACION", "ASOCIACION", "DESCRIPCION", "ELIMINADO = 0 AND NUMASOCIACION", Principal.EmpCodigo))
    End Sub

    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Principal.Mensaje(Fecha1.Mensaje)
    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Principal.Mensaje(Fecha2.Mensaje)
    End Sub

#Region "Detalle"

    ''' <summary>
    ''' Builds a new, empty detail table. LIN numbers the rows, OBSERVACION holds the description,
    ''' FIRMA holds the image bytes as Object, and DIRECCION holds the source file path.
    ''' </summary>
    Private Sub MakeTable()
        'nombre a la tabla temporal DL (DetalleLine)
        dtDetalle = New DataTable("dtDetalle")

        'limpiando la tabla
        dtDetalle.Clear()

        'Defino las clases de valores que se van a manejar
        ''COLUMNAS del dataTable
        Dim colAddId As New DataColumn("LIN", GetType(Long))
        Dim colDire As New DataColumn("OBSERVACION", GetType(String))
        Dim colFoto As New DataColumn("FIRMA", GetType(Object))
        Dim colAddress As New DataColumn("DIRECCION", GetType(String))

        'Creo las Columnas del dtDetalle
        dtDetalle.Columns.Add(colAddId)
        dtDetalle.Columns.Add(colDire)
        dtDetalle.Columns.Add(colFoto)
        dtDetalle.Columns.Add(colAddress)

    End Sub


    ''' <summary>
    ''' Stores TextBox2 and the file at direccionImagen as a detail row. With linea at 0 or more, it
    ''' overwrites the grid's current row; otherwise it appends a row whose LIN is the new row
    ''' count, so with 2 rows, LIN 3 goes at index 2. If the file cannot be opened, the FIRMA cell
    ''' keeps its old value, which is empty for a new row.
    ''' </summary>
    Private Sub MakeDataset()
        If linea >= 0 Then
            ' The row index comes from dgDetalle.CurrentRowIndex; linea only selects this branch.
            dtDetalle.Rows(dgDetalle.CurrentRowIndex)("OBSERVACION") = RTrim(TextBox2.Text)
            dtDetalle.Rows(dgDetalle.CurrentRowIndex)("DIRECCION") = direccionImagen

            Try
                ' Dispose throws when the box holds no image, and the empty Catch lets the file
                ' read go on.
                PictureBox1.Image.Dispose()
            Catch ex As Exception
            End Try

            Try
                'convertir la imagen a byte
                Files = New System.IO.FileStream(direccionImagen, IO.FileMode.Open)

                ReDim datos(CInt(Files.Length))
                Files.Read(datos, 0, CInt(Files.Length))

                'guardo la imagen byte en el dustsel temporal
                dtDetalle.Rows(dgDetalle.CurrentRowIndex)("FIRMA") = datos
                Files.Close()

            Catch ex As Exception
            End Try

            ' Resetting linea to -1 makes the next call append again.
            linea = -1

        Else
            'agrega una row a la tabla
            i = dtDetalle.Rows.Count + 1
            newRow1 = dtDetalle.NewRow
            newRow1("LIN") = i
            dtDetalle.Rows.Add(newRow1)

            dtDetalle.Rows(i - 1)("OBSERVACION") = RTrim(TextBox2.Text)
            dtDetalle.Rows(i - 1)("DIRECCION") = direccionImagen

            Try
                PictureBox1.Image.Dispose()
            Catch ex As Exception
            End Try

            Try
                'convertir la imagen a byte
                Files = New System.IO.FileStream(direccionImagen, IO.FileMode.Open)

                ReDim datos(CInt(Files.Length))
                Files.Read(datos, 0, CInt(Files.Length))

                'guardo la imagen byte en el dustsel temporal
                dtDetalle.Rows(i - 1)("FIRMA") = datos
                Files.Close()

            Catch ex As Exception
            End Try

        End If

    End Sub

    ''' <summary>
    ''' A table style with column styles hides unmapped columns, so the grid shows just OBSERVACION
    ''' and FIRMA, not LIN or DIRECCION. The MappingName must equal dtDetalle's table name for the
    ''' style to apply.
    ''' </summary>
    Private Sub MakeStyle()
        'informacion usada para darle formato al DATA GRID
        Dim tStyle As New DataGridTableStyle
        Dim cStyle1 As DataGridTextMultiColumn
        Dim cStyle3 As DataGridImagenColumn

        'columnas de la tabla


        tStyle.MappingName = "dtDetalle"
        tStyle.AlternatingBackColor = Color.LightGray
        tStyle.AllowSorting = False
        tStyle.ReadOnly = True

        cStyle1 = New DataGridTextMultiColumn
        cStyle1.MappingName = "OBSERVACION"
        cStyle1.HeaderText = "Descripción"
        ' The description takes the form width less 290, leaving room for the 170-wide image
        ' column; _Resize rebuilds the style to keep this in step.
        cStyle1.Width = Me.Width - 290
        cStyle1.ReadOnly = True
        tStyle.GridColumnStyles.Add(cStyle1)


        cStyle3 = New DataGridImagenColumn
        cStyle3.MappingName = "FIRMA"
        cStyle3.HeaderText = "Imagen"
        cStyle3.Width = 170
        cStyle3.ReadOnly = True
        tStyle.GridColumnStyles.Add(cStyle3)


        'colores
        tStyle.SelectionBackColor = Color.SkyBlue
        tStyle.HeaderBackColor = Me.BottomRightColor.Color

        'altura del row
        tStyle.PreferredRowHeight = 130

        dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(tStyle)
        dgDetalle.ReadOnly = True
    End Sub

    Private Sub _Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        PictureBox1.Refresh()
    End Sub

    ''' <summary>
    ''' PictureBox1.Image is a property passed ByRef, which VB copies back after the call. A chosen
    ''' file therefore becomes both the picture and, through direccionImagen, the source path that
    ''' MakeDataset reads.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        MostrarImagen(TopLeftColor.Color, BottomRightColor.Color, "Código", "Descripción", TextBox1.Text, Label2.Text, PictureBox1.Image, direccionImagen)
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Pide el archivo de la imagen de la firma de la asociación (código y descripción en el título).
    ''' Al elegirlo deja la imagen en imagen y su ruta en direccion (de donde MakeDataset lee los bytes);
    ''' la imagen se lee por copia para no bloquear el archivo.
    ''' </summary>
    Private Sub MostrarImagen(ByVal colorArriba As Color, ByVal colorAbajo As Color, ByVal tituloCodigo As String, ByVal tituloDescripcion As String, _
            ByVal codigo As String, ByVal descripcion As String, ByRef imagen As Image, ByRef direccion As String)
        Using dlg As New OpenFileDialog
            dlg.Title = tituloCodigo & ": " & codigo & "   " & tituloDescripcion & ": " & descripcion
            dlg.Filter = "Imágenes|*.jpg;*.jpeg;*.bmp;*.gif;*.png|Todos|*.*"
            If direccion <> "" Then dlg.FileName = direccion
            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                imagen = Image.FromStream(New MemoryStream(File.ReadAllBytes(dlg.FileName)))
                direccion = dlg.FileName
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Rebuilds dtDetalle from the stored rows of the record in TextBox4.Tag. Each image's bytes
    ''' are decoded, saved as a temporary file and recorded in graficos, so MakeDataset can append
    ''' the row by rereading that file like a newly chosen picture. Any exception shows its text in
    ''' a message box; rows added so far stay, and Finally still shows the grid and blanks the
    ''' detail inputs.
    ''' </summary>
    Private Sub CargarDetalle()

        Dim dtDetalleMuestra As New DataTable

        dtDetalle.Rows.Clear()
        dtDetalle.Clear()


        dtDetalleMuestra = sentFirmasAsociacion.DsRecorrerDetalle(Val(TextBox4.Tag))

        Dim i As Integer
        Try
            For i = 0 To dtDetalleMuestra.Rows.Count - 1

                If Not PictureBox1.Image Is Nothing Then
                    PictureBox1.Image.Dispose()
                End If

                datos = dtDetalleMuestra.Rows(i)("FIRMA")

                MemoryFile = New System.IO.MemoryStream(datos)
                PictureBox1.Image = Image.FromStream(MemoryFile)

                If Not PictureBox1.Image Is Nothing Then
                    ' The name joins the association number and the row index: number "15" and row
                    ' 2 give "152.jpg" in the temporary folder.
                    direccionImagen = IO.Path.GetTempPath() & TextBox1.Text & "" & i & ".jpg"
                    direccionTemporal = direccionImagen
                    PictureBox1.Image.Save(direccionImagen)
                End If

                ' The row index i indexes graficos directly, so a record with more than 101 detail
                ' rows raises an out-of-range error, which the Catch below reports.
                graficos(i) = direccionImagen

                ' MakeDataset takes the description from TextBox2, so it is set before the call.
                TextBox2.Text = dtDetalleMuestra.Rows(i)("OBSERVACION")

                MakeDataset()

            Next

            AgregarNuevoDetalle()
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            dtDetalleMuestra.Dispose()
            MostrarDataGrid()
            AgregarNuevoDetalle()
        End Try

    End Sub

    ''' <summary>
    ''' Adds or updates a detail from TextBox2 and PictureBox1, and both are required. Whether
    ''' MakeDataset appends or rewrites a row depends on linea.
    ''' </summary>
    Private Sub AgregarDetalle()

        If TextBox2.Text = "" Then
            Principal.Mensaje("Ingrese una Descripción")
            TextBox2.Focus()
            Exit Sub
        End If

        If PictureBox1.Image Is Nothing Then
            Principal.Mensaje("Ingrese una imagen")
            PictureBox1.Focus()
        Else
            'agregar
            MakeDataset()
            MostrarDataGrid()
            AgregarNuevoDetalle()
            TextBox4.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Blanks the detail inputs and sets linea to -1 so the next detail becomes a new row. Focus
    ''' goes to TextBox2 while editing and to cmdNuevo while browsing.
    ''' </summary>
    Private Sub AgregarNuevoDetalle()

        'pasar los datos a cero para agregar nuevo
        TextBox2.Text = ""
        TextBox2.Tag = 0
        linea = -1

        Try
        Catch ex As Exception
        Finally
            PictureBox1.Image = Nothing
        End Try

        If cmdGrabar.Enabled = True Then
            TextBox2.Focus()
        Else
            cmdNuevo.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Rows built by MakeDataset are in the Added state, so Delete removes them from dtDetalle at
    ''' once, and the row count that MakeDataset uses for LIN drops with it.
    ''' </summary>
    Private Sub EliminarDetalle()

        'pregunta ANTES elimiar el detalle
        Dim f As New frmMensaje
        f.lblMensaje.Text = "Desea eliminar este detalle?"
        f.ShowDialog()

        If f.DialogResult = DialogResult.Yes Then
            'se elimina la row
            Try
                'elimino la row seleccionada
                dtDetalle.Rows(dgDetalle.CurrentRowIndex).Delete()

            Catch ex As Exception
                'seleccion de mensaje que no tiene una linea disponible
                Principal.Mensaje("Seleccione una Linea!")

            End Try
        Else
            'como no se elimina hay que poner unSelect a la linea que esta seleccionada
            dgDetalle.UnSelect(dgDetalle.CurrentRowIndex)
        End If

        'Dispose de la pregunta
        f.Dispose()

        MostrarDataGrid()
        AgregarNuevoDetalle()
    End Sub

    ''' <summary>
    ''' Reapplies the style and rebinds, then moves the current cell to the last row so the newest
    ''' detail is shown. With no rows, it clears the styles and the source so the grid is empty.
    ''' </summary>
    Private Sub MostrarDataGrid()
        MakeStyle()

        If dtDetalle.Rows.Count <> 0 Then
            ' Binding again after MakeStyle replaced the style, so the grid lays out the rows anew.
            dgDetalle.DataSource = Nothing
            dgDetalle.DataSource = dtDetalle
            Dim y As Integer = dtDetalle.Rows.Count - 1
            Dim x As New DataGridCell(y, 0)
            dgDetalle.CurrentCell = x
        Else
            dgDetalle.TableStyles.Clear()
            dgDetalle.DataSource = Nothing
        End If
    End Sub

    ''' <summary>
    ''' While editing, clicking a row loads it into TextBox2 and PictureBox1 and sets linea, so the
    ''' next add rewrites that row. The image is written to a temporary file named from Label2
    ''' because MakeDataset reads the bytes from direccionImagen: association "ASOC" gives
    ''' "ASOC.jpg" in the temp folder.
    ''' </summary>
    Private Sub dgDetalle_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgDetalle.MouseUp
        If cmdGrabar.Enabled = True Then
            Try
                linea = dgDetalle.CurrentRowIndex

                dgDetalle.Select(dgDetalle.CurrentRowIndex)

                TextBox2.Text = dtDetalle.Rows(dgDetalle.CurrentRowIndex)("OBSERVACION")

                Try
                    If Not PictureBox1.Image Is Nothing Then
                        PictureBox1.Image.Dispose()
                    End If

                    datos = dtDetalle.Rows(dgDetalle.CurrentRowIndex)("FIRMA")

                    MemoryFile = New System.IO.MemoryStream(datos)

                    PictureBox1.Image = Image.FromStream(MemoryFile)
                    If Not PictureBox1.Image Is Nothing Then
                        direccionImagen = IO.Path.GetTempPath() & Label2.Text.Trim & ".jpg"
                        direccionTemporal = direccionImagen
                        PictureBox1.Image.Save(direccionImagen)
                    End If


                    Me.Refresh()


                Catch ex As Exception
                    ' A row whose image cannot be decoded clears the picture and resets linea, so
                    ' the next add appends instead.
                    linea = -1
                    PictureBox1.Image = Nothing
                End Try

            Catch ex As Exception
            Finally

            End Try

        End If
    End Sub

    Private Sub dgDetalle_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgDetalle.Scroll
        TextBox2.Focus()
    End Sub

    Private Sub LinkAgregar_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkAgregar.LinkClicked
        If cmdGrabar.Enabled = True Then
            AgregarDetalle()
        End If
    End Sub

    ''' <summary>
    ''' Deleting needs a selected row, such as the one dgDetalle_MouseUp selects on a click. An
    ''' exception from the check, as when there is no current row, gives the same message.
    ''' </summary>
    Private Sub LinkEliminar_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkEliminar.LinkClicked
        If cmdGrabar.Enabled = True Then
            Try
                If dgDetalle.IsSelected(dgDetalle.CurrentRowIndex) = False Then
                    Principal.Mensaje("Seleccione una linea")
                Else
                    EliminarDetalle()
                End If
            Catch ex As Exception
                Principal.Mensaje("Seleccione una linea")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Reaching the link by focus, as when tabbing past the picture, adds the detail just as a
    ''' click does.
    ''' </summary>
    Private Sub LinkAgregar_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles LinkAgregar.GotFocus
        If cmdGrabar.Enabled = True Then
            AgregarDetalle()
        End If
    End Sub

#End Region

End Class
End Namespace
