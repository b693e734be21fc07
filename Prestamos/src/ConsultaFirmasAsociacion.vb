' Shows a list of signature registers for the key held in cmdAceptar.Tag, lets the user open one
' register to see its signature images, and lets them mark each image as verified by clicking its
' row. One DataTable, dtDetalle, is rebuilt with one of two schemas, and the grid's CaptionText
' acts as the mode flag: it equals "Registros de Firmas" in register mode and starts with "Firmas"
' in signature mode. Every handler checks that caption before touching mode-specific columns. A
' caller sets cmdAceptar.Tag, and optionally modificar and dtConfirmados, before the form loads,
' then reads cant and dtDetalle after it closes. The gradient colours are read from ElriVo.xml at
' construction and written back when the form closes.
Option Explicit On 

Imports System.ComponentModel

Namespace Prestamos
Public Class ConsultaFirmasAsociacion

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()
        Principal.AsignarEventos(Me)
        'Agregar cualquier inicialización después de que llame a InitializeComponent()
        Texto()
        Limpiar()
        ' Runs after InitializeComponent because it assigns colours to the pickers. It reads
        ' ElriVo.xml from the folder of the executing assembly, and a missing file throws out of
        ' the constructor.
        Configuraciones()
    End Sub

    ''' <summary>
    ''' Data source for both modes: DsRecorrerRegistros fills the register list and
    ''' DsRecorrerDetalle fills the signatures of one register.
    ''' </summary>
    Dim sentFirmasAsociacion As New sentFirmasAsociacion.FirmasAsociacion
    Dim CargarDatos As Boolean = True
    Dim dtCodigo As DataTable 'DataTable(0)
    Dim dtDescripcion As DataTable 'DataTable(1)
    ''' <summary>
    ''' Public and rebuilt by both MakeTable methods, so a caller reading it after close sees
    ''' whichever schema was loaded last; only the signature schema has FIRMA and VERIFICADO.
    ''' </summary>
    Public dtDetalle As DataTable ' DataTable(2)
    ''' <summary>
    ''' Set by the caller when modificar is not 0; _Load reads its CODFIRMA, LIN and VERIFICADO
    ''' columns, and its last row chooses which register to open.
    ''' </summary>
    Public dtConfirmados As DataTable
    Dim canDecimales As Integer
    Dim newRow1 As DataRow
    Dim i As Integer
    Dim condicion As String

    ''' <summary>
    ''' Colour names written back to ElriVo.xml in _Closing; they are assigned only in ColorChanged.
    ''' </summary>
    Private Color1 As String
    Private Color2 As String
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) _
    Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged

        ' Repaints so OnPaintBackground redraws the gradient with the new picker colours.
        Me.Refresh()

        ' Stored as names so that Configuraciones can rebuild them with Color.FromName on the next
        ' start.
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString

    End Sub
    ''' <summary>
    ''' Paints the client area as a diagonal gradient from TopLeftColor to BottomRightColor; any
    ''' drawing error is ignored, and the brush is disposed in Finally whether or not painting
    ''' worked.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim b As Brush
        Try
            b = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.TopLeftColor.Color, Me.BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(b, Me.ClientRectangle)
        Catch
        Finally
            If Not b Is Nothing Then
                b.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' A gradient brush is sized to the client rectangle, so it must be redrawn after every resize.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub
    Private Sub Configuraciones()
        Dim objLugarDLL As System.Reflection.Assembly
        Dim filename, dirname As String
        Dim carpeta As String

        Dim xdoc As System.Xml.XmlDocument
        Dim xnode As System.Xml.XmlNode
        Dim xElem As System.Xml.XmlElement
        Dim objFileInfo As System.IO.FileInfo

        objLugarDLL = System.Reflection.Assembly.GetExecutingAssembly()
        filename = objLugarDLL.Location
        carpeta = filename
        dirname = System.IO.Path.GetDirectoryName(filename)
        objFileInfo = New System.IO.FileInfo(dirname + "\ElriVo.xml")

        xdoc = New System.Xml.XmlDocument
        xdoc.XmlResolver = Nothing
        xdoc.Load(objFileInfo.FullName)

        ' Only "add" children of configuration/Usuario are read, and only those whose key is the
        ' form's Name followed by Color1 or Color2; other keys are left alone.
        For Each xnode In xdoc("configuration")("Usuario")
            If xnode.Name = "add" Then
                If xnode.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    TopLeftColor.Color = Color.FromName(xnode.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If xnode.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    BottomRightColor.Color = Color.FromName(xnode.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Reloads ElriVo.xml, overwrites the value of this form's two colour keys, and saves it; keys
    ''' missing from the file are not created, so a colour is only persisted if its entry already
    ''' exists.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        Dim objLugarDLL As System.Reflection.Assembly
        Dim filename, dirname As String
        Dim carpeta As String

        Dim xdoc As System.Xml.XmlDocument
        Dim xnode As System.Xml.XmlNode
        Dim xElem As System.Xml.XmlElement
        Dim objFileInfo As System.IO.FileInfo

        objLugarDLL = System.Reflection.Assembly.GetExecutingAssembly()
        filename = objLugarDLL.Location
        carpeta = filename
        dirname = System.IO.Path.GetDirectoryName(filename)
        objFileInfo = New System.IO.FileInfo(dirname + "\ElriVo.xml")

        xdoc = New System.Xml.XmlDocument
        xdoc.XmlResolver = Nothing
        xdoc.Load(objFileInfo.FullName)

        For Each xnode In xdoc("configuration")("Usuario")

            If xnode.Name = "add" Then
                If xnode.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    xnode.Attributes.GetNamedItem("value").Value = Color1
                End If
                If xnode.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    xnode.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next

        ' Save rewrites the whole file, so entries for other forms are kept exactly as they were
        ' loaded.
        xdoc.Save(objFileInfo.FullName)

    End Sub
    ''' <summary>
    ''' KeyPress handler attached in Texto; it counts verified rows on every key, but acts only on
    ''' Escape (27), warning when nothing is verified and then closing. Its local cant hides the
    ''' public cant, so closing by Escape leaves the public count unchanged.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim Keyascii As Short = CShort(Asc(e.KeyChar))
        Dim cant As Object = 0
        Dim i As Object
        ' In register mode dtDetalle has no VERIFICADO column, so the count is skipped; cant stays
        ' 0 and Escape always shows the warning there.
        If dgDetalle.CaptionText <> "Registros de Firmas" Then
            For i = 0 To dtDetalle.Rows.Count - 1 Step 1
                If dtDetalle.Rows(i).Item("VERIFICADO") = 1 Then
                    cant += 1
                End If
            Next
        End If
        If Keyascii = 27 Then
            If cant = 0 Then
                Principal.Mensaje("No ha confirmado ninguna firma", Nothing)
            End If
            Me.Close()
        End If
    End Sub
    Private Sub Limpiar()

    End Sub
    ''' <summary>
    ''' Called once from the constructor, so the KeyPress handler is attached only once; the &amp;
    ''' in each caption gives the button an Alt-key shortcut.
    ''' </summary>
    Private Sub Texto()

        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")

        Me.cmdRegistros.Text = "&Registros"
        Me.cmdFirmas.Text = "&Firmas"

        Me.Tool1.SetToolTip(Me.cmdRegistros, "Visualiza los Registros de Firmas")
        Me.Tool1.SetToolTip(Me.cmdFirmas, "Visualiza las de Firmas")
        AddHandler KeyPress, AddressOf Salir

    End Sub

    Public modificar As Integer
    ''' <summary>
    ''' Loads the register list from cmdAceptar.Tag and then goes straight to signature mode, so the
    ''' user first sees signatures, not the list. Any failure here, such as an empty list making
    ''' Rows(-1) fail, ends in the empty Catch and leaves the form in register mode.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        MakeTableRegistros()
        CargarRegistros()

        Try

            If modificar = 0 Then
                ' MostrarDataGridRegistros has just made the last row current, so the last row's
                ' CODFIRMA and the Periodo built from CurrentRowIndex describe the same register.
                Me.cmdFirmas.Tag = dtDetalle.Rows(Me.dtDetalle.Rows.Count - 1).Item("CODFIRMA")
                Periodo = " del periodo de " & Me.dtDetalle.Rows(Me.dgDetalle.CurrentRowIndex).Item("FECHAINICIO") & " al " & Me.dtDetalle.Rows(Me.dgDetalle.CurrentRowIndex).Item("FECHAVENCIMIENTO") & " - " & Me.dtDetalle.Rows(Me.dgDetalle.CurrentRowIndex).Item("OBSERVACION")
                cmdFirmas_Click(sender, e)
                Me.cmdAceptar.Focus()
            Else
                ' Opens the register of the last confirmed row and searches dtDetalle for its
                ' index j; if no row matches, j ends at Rows.Count and the next Rows(j) fails into
                ' the Catch.
                Me.cmdFirmas.Tag = dtConfirmados.Rows(Me.dtConfirmados.Rows.Count - 1).Item("CODFIRMA")
                For j = 0 To dtDetalle.Rows.Count - 1 Step 1
                    If Me.dtDetalle.Rows(j).Item("CODFIRMA") = Me.cmdFirmas.Tag Then
                        Exit For
                    End If
                Next
                If dtDetalle.Rows.Count > 0 Then
                    Periodo = " del periodo de " & Me.dtDetalle.Rows(j).Item("FECHAINICIO") & " al " & Me.dtDetalle.Rows(j).Item("FECHAVENCIMIENTO") & " - " & Me.dtDetalle.Rows(j).Item("OBSERVACION")
                    cmdFirmas_Click(sender, e)
                    Me.cmdAceptar.Focus()
                    ' After cmdFirmas_Click has rebuilt dtDetalle as signatures, copies each
                    ' VERIFICADO = 1 from dtConfirmados onto the row with the same LIN. LIN is a
                    ' 1-based position, so this relies on the service returning signatures in the
                    ' same order as before; flags are only set, never cleared.
                    For j = 0 To dtConfirmados.Rows.Count - 1 Step 1
                        For k = 0 To dtDetalle.Rows.Count - 1 Step 1
                            If dtConfirmados.Rows(j).Item("LIN") = dtDetalle.Rows(k).Item("LIN") And _
                            dtConfirmados.Rows(j).Item("VERIFICADO") = 1 Then
                                dtDetalle.Rows(k).Item("VERIFICADO") = 1
                            End If
                        Next

                    Next
                End If
            End If


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Signature schema; FIRMA and VERIFICADO are typed Object so they can hold a byte array and
    ''' the integers 0 or 1 used by the bool column.
    ''' </summary>
    Private Sub MakeTableFirmas()

        dtDetalle = New DataTable("dtDetalle")

        dtDetalle.Clear()

        Dim column0 As New DataColumn("LIN", GetType(System.Int64))
        Dim column1 As New DataColumn("CODFIRMA", GetType(System.Int64))
        Dim column2 As New DataColumn("OBSERVACION", GetType(System.String))
        Dim column3 As New DataColumn("FIRMA", GetType(System.Object))
        Dim column4 As New DataColumn("VERIFICADO", GetType(System.Object))

        dtDetalle.Columns.Add(column0)
        dtDetalle.Columns.Add(column1)
        dtDetalle.Columns.Add(column2)
        dtDetalle.Columns.Add(column3)
        dtDetalle.Columns.Add(column4)

    End Sub
    Private Sub CargarFirmas()
        Dim dt As New DataTable

        dtDetalle.Rows.Clear()
        dtDetalle.Clear()

        ' cmdFirmas.Tag carries the CODFIRMA set by _Load or by a click on a register row.
        dt = sentFirmasAsociacion.DsRecorrerDetalle(Val(Me.cmdFirmas.Tag))

        Try
            Dim i As Integer
            For i = 0 To dt.Rows.Count - 1 Step 1

                ' For each signature, the bytes are decoded into PictureBox1 and saved as a temp
                ' file named from nombre and the row index (nombre "A", i = 2 gives "A2.jpg" in
                ' the temp folder); MakeDatasetFirmas then reads that file back into FIRMA.
                If Not PictureBox1.Image Is Nothing Then
                    PictureBox1.Image.Dispose()
                End If

                datos = CType(dt.Rows(i).Item("FIRMA"), Byte())
                ' Kept in a field instead of being disposed, since an image made with
                ' Image.FromStream needs its stream open while it is in use.
                MemoryFile = New System.IO.MemoryStream(datos)
                PictureBox1.Image = Image.FromStream(CType(MemoryFile, IO.Stream))

                If Not PictureBox1.Image Is Nothing Then
                    Me.direccionImagen = IO.Path.GetTempPath() & nombre & "" & CStr(i) & ".jpg"
                    Me.direccionTemporal = direccionImagen
                    PictureBox1.Image.Save(direccionImagen)
                End If

                MakeDatasetFirmas(Me.cmdFirmas.Tag, dt.Rows(i).Item("OBSERVACION"))
            Next
            LimpiarDetalleFirmas()
        Catch Exc As Exception
            MsgBox(Exc.ToString)
        Finally
            dt.Dispose()
            ' Runs even after an error, so rows added before a failure are still shown and the
            ' caption still switches to signature mode.
            MostrarDataGridFirmas()
            LimpiarDetalleFirmas()
        End Try

    End Sub
    ''' <summary>
    ''' The caption is set by MakeStyleFirmas in both branches, so the form enters signature mode
    ''' even when the register has no signatures.
    ''' </summary>
    Private Sub MostrarDataGridFirmas()

        MakeStyleFirmas()

        If dtDetalle.Rows.Count <> 0 Then
            Me.dgDetalle.DataSource = Me.dtDetalle
            Dim intCurrentRow As Integer = Me.dtDetalle.Rows.Count() - 1
            Dim CurrentCell As New DataGridCell(intCurrentRow, 0)
            Me.dgDetalle.CurrentCell = CurrentCell

        Else
            dgDetalle.TableStyles.Clear()
            Me.dgDetalle.DataSource = Nothing
        End If

    End Sub
    Dim direccionImagen As String = ""
    Dim direccionTemporal As String = ""
    Dim MemoryFile As System.IO.MemoryStream
    Dim datos As Byte()
    Dim Files As System.IO.FileStream

    ''' <summary>
    ''' Resets the row marker and empties PictureBox1 without disposing its image.
    ''' </summary>
    Private Sub LimpiarDetalleFirmas()

        linea = -1

        Try

        Catch ex As Exception

        Finally
            PictureBox1.Image = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' MappingName must equal the table name set in MakeTableFirmas, or the grid ignores this
    ''' style. CODFIRMA has no column, so it stays hidden.
    ''' </summary>
    Private Sub MakeStyleFirmas()

        Dim tableStyle As New DataGridTableStyle
        Dim column As DataGridBoolColumn

        tableStyle.MappingName = "dtDetalle"
        tableStyle.AlternatingBackColor = Color.LightGray
        tableStyle.AllowSorting = False
        tableStyle.ReadOnly = True

        Dim column0 As New DataGridTextMultiColumn()
        column0.MappingName = "LIN"
        column0.HeaderText = "Nº"
        column0.Width = 45
        column0.ReadOnly = True
        tableStyle.GridColumnStyles.Add(column0)

        Dim column2 As New DataGridTextMultiColumn()
        column2.MappingName = "OBSERVACION"
        column2.HeaderText = "Descripción"
        ' Fills what the fixed columns leave: 45 + 170 + 95 = 310 plus margins; a form 900 wide
        ' gives a description 485 wide.
        column2.Width = Me.Width - 415
        column2.ReadOnly = True
        tableStyle.GridColumnStyles.Add(column2)

        Dim column3 As New DataGridImagenColumn()
        column3.MappingName = "FIRMA"
        column3.HeaderText = "Imagen"
        column3.Width = 170
        column3.ReadOnly = True
        tableStyle.GridColumnStyles.Add(column3)

        column = New DataGridBoolColumn()
        column.MappingName = "VERIFICADO"
        column.HeaderText = "Verificada"
        column.Width = 95
        column.ReadOnly = False
        ' Maps the stored integers to the check box: 1 shows checked, 0 unchecked.
        column.TrueValue = 1
        column.FalseValue = 0
        tableStyle.GridColumnStyles.Add(column)

        tableStyle.SelectionBackColor = Color.SkyBlue

        tableStyle.HeaderBackColor = Me.BottomRightColor.Color

        ' Tall rows so the 170-wide image column shows the signature at a usable size.
        tableStyle.PreferredRowHeight = 130

        Me.dgDetalle.TableStyles.Clear()
        Me.dgDetalle.TableStyles.Add(tableStyle)
        ' The grid is read-only, so verification is changed only by the MouseUp toggle, not by
        ' editing the check box.
        Me.dgDetalle.ReadOnly = True
        ' This caption is the signature-mode marker tested elsewhere; Periodo must be set before
        ' this runs or the previous register's text is shown.
        Me.dgDetalle.CaptionText = "Firmas" + Periodo

    End Sub
    ''' <summary>
    ''' Appends one signature row; LIN is the 1-based position, so with 3 rows present the new row
    ''' gets LIN 4 at index 3. FIRMA is filled from the temp file at direccionImagen, which
    ''' CargarFirmas sets just before the call.
    ''' </summary>
    Private Sub MakeDatasetFirmas(ByVal codFirma As Int64, ByVal observacion As String)

        ' Assigns the class field i, not a local, so the value outlives this call.
        Me.i = dtDetalle.Rows.Count + 1
        newRow1 = dtDetalle.NewRow
        newRow1.Item("LIN") = i
        dtDetalle.Rows.Add(newRow1)

        dtDetalle.Rows(i - 1).Item("CODFIRMA") = codFirma
        dtDetalle.Rows(i - 1).Item("OBSERVACION") = RTrim(observacion)
        dtDetalle.Rows(i - 1).Item("VERIFICADO") = 0


        Try
            ' Errors are ignored, for example when PictureBox1 has no image.
            PictureBox1.Image.Dispose()
        Catch ex As Exception

        End Try

        Try
            ' FileMode.Open needs the temp file to exist; if it does not, the error is shown and
            ' the row keeps a null FIRMA.
            Files = New IO.FileStream(Me.direccionImagen, IO.FileMode.Open)

            ReDim datos(Files.Length)

            Files.Read(datos, 0, Files.Length)

            dtDetalle.Rows(i - 1).Item("FIRMA") = datos

            Files.Close()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    '---------- REGISTROS ----------
    Private Sub MakeTableRegistros()

        ' Register schema; the dates are kept as strings exactly as the service returns them.
        dtDetalle = New DataTable("dtDetalle")
        dtDetalle.Clear()

        Dim column0 As New DataColumn("LIN", GetType(System.Int64))
        Dim column1 As New DataColumn("CODFIRMA", GetType(System.Int64))
        Dim column2 As New DataColumn("FECHAINICIO", GetType(System.String))
        Dim column3 As New DataColumn("FECHAVENCIMIENTO", GetType(System.String))
        Dim column4 As New DataColumn("OBSERVACION", GetType(System.String))

        dtDetalle.Columns.Add(column0)
        dtDetalle.Columns.Add(column1)
        dtDetalle.Columns.Add(column2)
        dtDetalle.Columns.Add(column3)
        dtDetalle.Columns.Add(column4)

    End Sub
    Private Sub CargarRegistros()
        Dim dt As New DataTable

        dtDetalle.Rows.Clear()
        dtDetalle.Clear()

        ' cmdAceptar.Tag is the lookup key and must be set by the caller before the form loads,
        ' since _Load calls this first.
        dt = sentFirmasAsociacion.DsRecorrerRegistros(Val(Me.cmdAceptar.Tag))

        Try
            Dim i As Integer
            For i = 0 To dt.Rows.Count - 1 Step 1
                ' CODFIRMA arrives as a String parameter and is converted when stored in the Int64
                ' column.
                MakeDatasetRegistros(dt.Rows(i).Item("CODFIRMA"), _
                                     dt.Rows(i).Item("FECHAINICIO"), _
                                     dt.Rows(i).Item("FECHAVENCIMIENTO"), _
                                     dt.Rows(i).Item("OBSERVACION"))
            Next
            LimpiarDetalleRegistros()
        Catch Exc As Exception
            MsgBox(Exc.ToString)
        Finally
            dt.Dispose()
            MostrarDataGridRegistros()
            LimpiarDetalleRegistros()
        End Try

    End Sub
    ''' <summary>
    ''' Same binding rules as MostrarDataGridFirmas: with rows, the last one becomes current; with
    ''' none, the grid is unbound.
    ''' </summary>
    Private Sub MostrarDataGridRegistros()

        MakeStyleRegistros()

        If dtDetalle.Rows.Count <> 0 Then
            Me.dgDetalle.DataSource = Me.dtDetalle
            Dim intCurrentRow As Integer = Me.dtDetalle.Rows.Count() - 1
            Dim CurrentCell As New DataGridCell(intCurrentRow, 0)
            Me.dgDetalle.CurrentCell = CurrentCell
            Me.cmdAceptar.Focus()
        Else
            dgDetalle.TableStyles.Clear()
            Me.dgDetalle.DataSource = Nothing
        End If

    End Sub
    Private Sub LimpiarDetalleRegistros()

        linea = -1

        Try

        Catch ex As Exception

        Finally
            PictureBox1.Image = Nothing
        End Try

    End Sub

    Private Sub MakeStyleRegistros()

        Dim tableStyle As New DataGridTableStyle
        Dim column As DataGridTextBoxColumn

        tableStyle.MappingName = "dtDetalle"
        tableStyle.AlternatingBackColor = Color.LightGray
        tableStyle.AllowSorting = False
        tableStyle.ReadOnly = True

        column = New DataGridTextBoxColumn()
        column.MappingName = "LIN"
        column.HeaderText = "Nº"
        column.Width = 45
        column.ReadOnly = True
        tableStyle.GridColumnStyles.Add(column)

        column = New DataGridTextBoxColumn
        column.MappingName = "FECHAINICIO"
        column.HeaderText = "Fecha de Inicio"
        column.Width = 100
        column.ReadOnly = True
        tableStyle.GridColumnStyles.Add(column)

        column = New DataGridTextBoxColumn
        column.MappingName = "FECHAVENCIMIENTO"
        column.HeaderText = "Vencimiento"
        column.Width = 100
        column.ReadOnly = True
        tableStyle.GridColumnStyles.Add(column)

        column = New DataGridTextBoxColumn
        column.MappingName = "OBSERVACION"
        column.HeaderText = "Observación"
        ' The observation column takes the width left after 45 + 100 + 100 plus margins.
        column.Width = Me.Width - 350
        column.ReadOnly = True
        tableStyle.GridColumnStyles.Add(column)

        tableStyle.SelectionBackColor = Color.SkyBlue

        tableStyle.HeaderBackColor = Me.BottomRightColor.Color

        Me.dgDetalle.TableStyles.Clear()
        Me.dgDetalle.TableStyles.Add(tableStyle)
        Me.dgDetalle.ReadOnly = True
        ' This exact text is the register-mode test used by every handler, so a change here must
        ' be copied to each comparison.
        Me.dgDetalle.CaptionText = "Registros de Firmas"
    End Sub
    ''' <summary>
    ''' Appends one register row with LIN equal to its 1-based position, the same numbering as
    ''' MakeDatasetFirmas.
    ''' </summary>
    Private Sub MakeDatasetRegistros(ByVal codFirma As String, ByVal FechaInicio As String, ByVal FechaVencimiento As String, ByVal Observacion As String)

        Me.i = dtDetalle.Rows.Count + 1
        newRow1 = dtDetalle.NewRow
        newRow1.Item("LIN") = i
        dtDetalle.Rows.Add(newRow1)

        dtDetalle.Rows(i - 1).Item("CODFIRMA") = codFirma
        dtDetalle.Rows(i - 1).Item("FECHAINICIO") = FechaInicio
        dtDetalle.Rows(i - 1).Item("FECHAVENCIMIENTO") = FechaVencimiento
        dtDetalle.Rows(i - 1).Item("OBSERVACION") = Observacion

    End Sub
    Dim linea As Integer
    ''' <summary>
    ''' In signature mode a click anywhere on a row flips its VERIFICADO between 0 and 1, so a
    ''' second click undoes the first. In register mode it opens the clicked register's signatures.
    ''' With no rows, CurrentRowIndex is -1 and the toggle fails into the Catch.
    ''' </summary>
    Private Sub dgDetalle_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgDetalle.MouseUp
        If dgDetalle.CaptionText <> "Registros de Firmas" Then
            Try

                linea = dgDetalle.CurrentRowIndex

                dgDetalle.Select(dgDetalle.CurrentRowIndex)

                If dtDetalle.Rows(dgDetalle.CurrentRowIndex).Item("VERIFICADO") = 1 Then
                    dtDetalle.Rows(dgDetalle.CurrentRowIndex).Item("VERIFICADO") = 0
                Else
                    dtDetalle.Rows(dgDetalle.CurrentRowIndex).Item("VERIFICADO") = 1
                End If

                linea = -1


                dgDetalle.UnSelect(dgDetalle.CurrentRowIndex)

            Catch ex As Exception

                linea = -1

            End Try
        ElseIf dtDetalle.Rows.Count > 0 Then
            ' Periodo is built from the clicked row before the switch because MakeStyleFirmas
            ' appends it to the caption, giving for example "Firmas del periodo de <start> al
            ' <end> - <observation>".
            dgDetalle.Select(dgDetalle.CurrentRowIndex)
            Me.cmdFirmas.Tag = Me.dtDetalle.Rows(Me.dgDetalle.CurrentRowIndex).Item("CODFIRMA")
            Periodo = " del periodo de " & Me.dtDetalle.Rows(Me.dgDetalle.CurrentRowIndex).Item("FECHAINICIO") & " al " & Me.dtDetalle.Rows(Me.dgDetalle.CurrentRowIndex).Item("FECHAVENCIMIENTO") & " - " & Me.dtDetalle.Rows(Me.dgDetalle.CurrentRowIndex).Item("OBSERVACION")
            cmdFirmas_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Returns to the register list; if any signature is verified the user must confirm first,
    ''' since rebuilding dtDetalle discards the flags, and answering No keeps signature mode.
    ''' </summary>
    Private Sub cmdRegistros_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRegistros.Click
        If dgDetalle.CaptionText <> "Registros de Firmas" Then
            Dim cant As Integer = 0
            Dim i As Integer
            For i = 0 To dtDetalle.Rows.Count - 1 Step 1
                If dtDetalle.Rows(i).Item("VERIFICADO") = 1 Then
                    cant += 1
                End If
            Next
            If cant > 0 Then
                If MsgBox("Desea cancelar las firmas confirmadas?", vbYesNo + vbQuestion, "Verificación de Firmas") = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If
            MakeTableRegistros()
            CargarRegistros()
            Me.cmdAceptar.Focus()
        End If
    End Sub
    Dim Periodo As String
    ''' <summary>
    ''' Acts only from register mode, so clicking it while signatures are shown does nothing;
    ''' cmdFirmas.Tag must already hold the register's CODFIRMA.
    ''' </summary>
    Private Sub cmdFirmas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFirmas.Click
        If dgDetalle.CaptionText = "Registros de Firmas" Then
            MakeTableFirmas()
            CargarFirmas()
            Me.cmdAceptar.Focus()
        End If
    End Sub
    Public cant As Integer
    Public nombre As String
    ''' <summary>
    ''' Stores the number of verified signatures in the public cant for the caller, warns when it is
    ''' 0 (always the case in register mode), and closes either way.
    ''' </summary>
    Private Sub cmdAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAceptar.Click
        cant = 0
        Dim i As Object
        If dgDetalle.CaptionText <> "Registros de Firmas" Then
            For i = 0 To dtDetalle.Rows.Count - 1 Step 1
                If dtDetalle.Rows(i).Item("VERIFICADO") = 1 Then
                    cant += 1
                End If
            Next
        End If
        If cant = 0 Then
            Principal.Mensaje("No ha confirmado ninguna firma", Nothing)
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Class-level loop counters used by the nested loops in _Load.
    ''' </summary>
    Dim j As Integer
    Dim k As Integer

End Class
End Namespace
