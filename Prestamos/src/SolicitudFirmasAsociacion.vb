' Shows the signatures stored for one loan request in a read-only grid, drawn on a diagonal
' gradient background whose two colors are loaded from and saved to ElriVo.xml. The constructor
' sets up the controls, builds the empty dtDetalle table and applies the saved colors, and the
' Load event then fills the grid. CargarFirmas decodes each stored image through PictureBox1,
' writes it to a temporary file, and MakeDatasetFirmas reads that file back into a new dtDetalle
' row. The fields datos, MemoryFile and direccionImagen carry each image between those two
' methods, so they must run in that order for every row.
Option Strict Off
Option Explicit On 

Imports sentSolicitudPrestamo.SolicitudPrestamo


Namespace Prestamos
Public Class SolicitudFirmasAsociacion
    ''' <summary>
    ''' Data access object whose DsRecorrerFirmas supplies the signature rows read by CargarFirmas.
    ''' </summary>
    Dim sentSolicitudPrestamo As New sentSolicitudPrestamo.SolicitudPrestamo
#Region " Código generado por el Diseñador de Windows Forms "

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()
        Call AsignarEventos(Me)
        Call Texto()
        Call Limpiar()
        ' MakeTableFirmas must run before the Load event, because CargarFirmas clears dtDetalle
        ' and adds rows to it.
        Call MakeTableFirmas()
        Call Configuraciones()
    End Sub

#End Region

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        Refresh()
        ' These names are what _Closing writes back to the XML file, so the saved colors are the
        ' ones last recorded here.
        Color1 = TopLeftColor.Color.Name.ToString()
        Color2 = BottomRightColor.Color.Name.ToString()
    End Sub
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim br As Brush
        ' Any painting failure is swallowed; LinearGradientBrush throws for an empty rectangle, as
        ' when the client area has zero size.
        Try
            br = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(br, Me.ClientRectangle)
        Catch
        Finally
            If Not br Is Nothing Then
                br.Dispose()
            End If
        End Try
    End Sub

    Private Sub _Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Forces a full repaint so the gradient is stretched over the new client size.
        Refresh()
    End Sub
    Private Sub Configuraciones()
        Dim xmlAssembly As System.Reflection.Assembly
        Dim xmlFile As System.IO.FileInfo
        Dim xmlNode As System.Xml.XmlNode
        xmlAssembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim tmpStr As String = xmlAssembly.Location
        tmpStr = System.IO.Path.GetDirectoryName(tmpStr)
        xmlFile = New System.IO.FileInfo(tmpStr & "\ElriVo.xml")
        Dim x As New System.Xml.XmlDocument
        ' With no resolver, loading the file cannot fetch external DTDs or entities.
        x.XmlResolver = Nothing
        x.Load(xmlFile.FullName)
        ' Only "add" children of configuration/Usuario are read, and the key is the form's Name
        ' plus Color1 or Color2, so each form keeps its own pair.
        For Each xmlNode In x("configuration")("Usuario")
            If xmlNode.Name = "add" Then
                If xmlNode.Attributes.GetNamedItem("key").Value = (Me.Name.ToString & "Color1") Then
                    TopLeftColor.Color = System.Drawing.Color.FromName(xmlNode.Attributes.GetNamedItem("value").Value.ToString())
                End If
                If xmlNode.Attributes.GetNamedItem("key").Value = (Me.Name.ToString & "Color2") Then
                    BottomRightColor.Color = System.Drawing.Color.FromName(xmlNode.Attributes.GetNamedItem("value").Value.ToString())
                End If
            End If
        Next
    End Sub
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim xmlAssembly As System.Reflection.Assembly
        Dim xmlFile As System.IO.FileInfo
        Dim xmlNode As System.Xml.XmlNode
        xmlAssembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim tmpStr As String = xmlAssembly.Location
        tmpStr = System.IO.Path.GetDirectoryName(tmpStr)
        xmlFile = New System.IO.FileInfo(tmpStr & "\ElriVo.xml")
        Dim x As New System.Xml.XmlDocument
        x.XmlResolver = Nothing
        ' The file is loaded again here, so matching values are updated in place and every other
        ' entry is saved unchanged.
        x.Load(xmlFile.FullName)
        For Each xmlNode In x("configuration")("Usuario")
            If xmlNode.Name = "add" Then
                If xmlNode.Attributes.GetNamedItem("key").Value = (Me.Name.ToString & "Color1") Then
                    xmlNode.Attributes.GetNamedItem("value").Value = Color1
                End If
                If xmlNode.Attributes.GetNamedItem("key").Value = (Me.Name.ToString & "Color2") Then
                    xmlNode.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' The file is written back even when no key matched.
        x.Save(xmlFile.FullName)
    End Sub
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim tecla As Short = Asc(e.KeyChar)
        ' Character code 27 is the Escape key, which closes the form.
        If tecla = 27 Then Me.Close()
    End Sub

#Region " Declaraciones "
    Private CargarDatos As Boolean = True
    Private dtCodigo As DataTable
    Private dtDescripcion As DataTable
    Public dtDetalle As DataTable
    Private newRow1 As DataRow
    Private i As Integer
    Private condicion As String
    Private Color1 As String
    Private Color2 As String
    Private direccionImagen As String = ""
    Private direccionTemporal As String = ""
    ''' <summary>
    ''' Holds the stream behind PictureBox1.Image; Image.FromStream needs the stream to stay open
    ''' while the image is in use.
    ''' </summary>
    Private MemoryFile As IO.MemoryStream
    Private datos() As Byte
    Private Files As IO.FileStream
    ''' <summary>
    ''' Reset to -1 by LimpiarDetalleFirmas.
    ''' </summary>
    Private linea As Integer
    ''' <summary>
    ''' Caption suffix built from the first signature row; it is added to the grid caption in
    ''' MakeStyleFirmas.
    ''' </summary>
    Private Periodo As String
#End Region
    Private Sub Limpiar()
    End Sub
    Private Sub Texto()
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        cmdAceptar.Text = "&Aceptar"
        Tool1.SetToolTip(cmdAceptar, "Confirmar")
        ' Routes KeyPress to Salir so Escape closes the form.
        AddHandler KeyPress, AddressOf Salir
    End Sub
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CargarFirmas()
    End Sub
    Private Sub MakeTableFirmas()
        Dim columna1 As DataColumn
        Dim columna2 As DataColumn
        Dim columna3 As DataColumn
        Dim columna4 As DataColumn
        dtDetalle = New DataTable("dtDetalle")
        dtDetalle.Clear()
        'Descripcion columnas
        columna1 = New DataColumn("LIN", GetType(System.Int64))
        columna2 = New DataColumn("CODFIRMA", GetType(System.Int64))
        columna3 = New DataColumn("OBSERVACION", GetType(System.String))
        columna4 = New DataColumn("FIRMA", GetType(System.Object))

        ''Agrego columnas a la tabla
        dtDetalle.Columns.Add(columna1)
        dtDetalle.Columns.Add(columna2)
        dtDetalle.Columns.Add(columna3)
        dtDetalle.Columns.Add(columna4)
    End Sub
    Private Sub CargarFirmas()
        Dim dtFirmas As New DataTable
        dtDetalle.Rows.Clear()
        dtDetalle.Clear()
        ' The button's Tag holds the request key; Val turns "125" into 125 and non-numeric text
        ' into 0.
        dtFirmas = sentSolicitudPrestamo.DsRecorrerFirmas(CLng(Val(cmdAceptar.Tag)))
        Try
            Dim cont As Integer
            Dim rowCount As Integer = dtFirmas.Rows.Count - 1
            For cont = 0 To rowCount
                ' The previous image is disposed before the next one replaces it.
                If Not PictureBox1.Image Is Nothing Then
                    PictureBox1.Image.Dispose()
                End If
                datos = dtFirmas.Rows(cont).Item("FIRMA")
                MemoryFile = New IO.MemoryStream(datos)
                PictureBox1.Image = Image.FromStream(MemoryFile)
                If Not PictureBox1.Image Is Nothing Then
                    ' Each signature gets its own file in the temp folder, named from nombre and
                    ' the row index, e.g. nombre "SOL" and cont 2 give "SOL2.jpg".
                    direccionImagen = IO.Path.GetTempPath() & nombre & "" & cont & ".jpg"
                    direccionTemporal = direccionImagen
                    PictureBox1.Image.Save(direccionImagen)
                End If
                ' CargarFirmas passes the request key from the Tag, so every row gets the same
                ' CODFIRMA value.
                MakeDatasetFirmas(CLng(cmdAceptar.Tag), CStr(dtFirmas.Rows(cont).Item("OBSERVACION")))
            Next
            ' With no rows, Rows(0) throws and the exception is swallowed, leaving Periodo
            ' unchanged; the Finally block still shows the grid.
            Periodo = " del periodo de " & dtFirmas.Rows(0).Item("FECHAINICIO") & " al " & dtFirmas.Rows(0).Item("FECHAVENCIMIENTO") & " - " & dtFirmas.Rows(0).Item("OBSERVACIONFIRMA")
            Call LimpiarDetalleFirmas()
        Catch ex As Exception

        Finally
            dtFirmas.Dispose()
            ' Runs after Periodo is set, so the caption built in MakeStyleFirmas includes the
            ' period.
            MostrarDataGridFirmas()
            Call LimpiarDetalleFirmas()
        End Try
    End Sub
    Private Sub MostrarDataGridFirmas()
        MakeStyleFirmas()
        If dtDetalle.Rows.Count <> 0 Then
            dgDetalle.DataSource = dtDetalle
            Dim ultimo As System.Int32 = dtDetalle.Rows.Count - 1
            Dim cell As New DataGridCell(ultimo, 0)
            ' Moves the cursor to column 0 of the last row, e.g. with 3 rows to cell (2, 0).
            dgDetalle.CurrentCell = cell

        Else
            ' With no rows, styles and data source are removed so the grid shows nothing.
            dgDetalle.TableStyles.Clear()
            dgDetalle.DataSource = Nothing
        End If
    End Sub
    Private Sub LimpiarDetalleFirmas()
        linea = -1
        Try
        Catch ex As Exception
        Finally
            ' Clears the preview so PictureBox1 does not keep showing the last decoded signature.
            PictureBox1.Image = Nothing
        End Try
    End Sub
    Private Sub MakeStyleFirmas()
        Dim tsDetalle As New DataGridTableStyle
        tsDetalle.MappingName = "dtDetalle"
        tsDetalle.AlternatingBackColor = Color.LightGray
        tsDetalle.AllowSorting = False
        tsDetalle.ReadOnly = True
        Dim col As DataGridTextMultiColumn
        col = New DataGridTextMultiColumn
        col.MappingName = "LIN"
        col.HeaderText = "Nº"
        col.Width = 45
        col.ReadOnly = True
        tsDetalle.GridColumnStyles.Add(col)
        col = New DataGridTextMultiColumn
        col.MappingName = "OBSERVACION"
        col.HeaderText = "Descripción"
        ' The description column takes what remains of the form width, e.g. a 900-pixel form gives
        ' 585.
        col.Width = Me.Width - 315
        col.ReadOnly = True
        tsDetalle.GridColumnStyles.Add(col)
        Dim colImage As DataGridImagenColumn
        colImage = New DataGridImagenColumn
        colImage.MappingName = "FIRMA"
        colImage.HeaderText = "Imagen"
        colImage.Width = 170
        colImage.ReadOnly = True
        tsDetalle.GridColumnStyles.Add(colImage)

        tsDetalle.SelectionBackColor = Color.SkyBlue
        tsDetalle.HeaderBackColor = Me.BottomRightColor.Color

        ' Rows are made tall enough to show the signature image in the FIRMA column.
        tsDetalle.PreferredRowHeight = 130

        dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(tsDetalle)
        dgDetalle.ReadOnly = True
        dgDetalle.CaptionText = "Firmas" & Periodo
    End Sub
    Private Sub MakeDatasetFirmas(ByVal codFirma As Long, ByVal observacion As String)
        ' LIN is numbered from 1, so the new row sits at index i - 1; with 2 existing rows, i is 3
        ' and the row is index 2.
        i = dtDetalle.Rows.Count + 1
        newRow1 = dtDetalle.NewRow()
        newRow1.Item("LIN") = i
        dtDetalle.Rows.Add(newRow1)
        dtDetalle.Rows(i - 1).Item("CODFIRMA") = codFirma
        dtDetalle.Rows(i - 1).Item("OBSERVACION") = RTrim(observacion)
        Try
            ' Fails harmlessly when no image is loaded, since errors are ignored.
            PictureBox1.Image.Dispose()
        Catch ex As Exception
        End Try
        Try
            ' Reads back the file CargarFirmas just saved at direccionImagen; if opening or
            ' reading fails, FIRMA stays empty and the row is kept.
            Files = New System.IO.FileStream(direccionImagen, System.IO.FileMode.Open)
            ReDim datos(Files.Length)
            Files.Read(datos, 0, Files.Length)
            dtDetalle.Rows(i - 1).Item("FIRMA") = datos
            Files.Close()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub dgDetalle_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgDetalle.MouseUp
        Try
            ' Removes the selection highlight after each click; any error from the grid is
            ' ignored.
            dgDetalle.UnSelect(dgDetalle.CurrentRowIndex)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub cmdAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAceptar.Click
        Me.Close()
    End Sub

    Public cant As Integer
    Public modificar As Integer
    ''' <summary>
    ''' Used by CargarFirmas as the prefix for the temporary signature file names.
    ''' </summary>
    Public nombre As String
    Private j As Integer
    Private k As Integer

End Class
End Namespace
