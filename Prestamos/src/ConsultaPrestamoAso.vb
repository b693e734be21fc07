' Shows a read-only view of an association loan: the user picks a member and a loan by typing or
' by pressing '*' to open a search. The loan header is loaded into text boxes through temporary
' data bindings. The Cuotas and Pagos buttons fill one shared grid table with either the
' instalment schedule or the payments made. Amounts pass through currency text controls whose
' decimal count DecimalMoneda sets from the loan's currency before values are shown. The form also
' paints a diagonal gradient background whose two colours are read from ElriVo.xml beside the
' assembly on load and written back on close.
Option Strict Off
Option Explicit On
Imports sentPrestamo.Prestamo
Namespace Prestamos
Public Class ConsultaPrestamoAso

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    ''' <summary>
    ''' Supplies the loan header table and the instalment and payment tables that the load methods
    ''' copy from.
    ''' </summary>
    Dim objPrestamo As New SentPrestamo.Prestamo
    Dim CargarDatos As Boolean = True
    'DataTable para la busqueda
    Dim dtCodigo As DataTable
    ''' <summary>
    ''' Holds the loan header returned by DsRecorrerDescripcion; Texto creates an empty one first so
    ''' that AsignarDataBindsBuscar can call Clear on it before replacing it.
    ''' </summary>
    Dim dtDescripcion As DataTable

    ''' <summary>
    ''' The single table behind dgDetalle, reused for both the instalment and the payment views; its
    ''' TableName "dtDetalle" is what both grid styles map to.
    ''' </summary>
    Dim dtDetalle As DataTable

    ''' <summary>
    ''' Decimal count last chosen by DecimalMoneda from the loan's currency.
    ''' </summary>
    Dim canDecimales As Integer

    ''' <summary>
    ''' Row-building state shared by the two load loops: newRow1 is the row being added and i is its
    ''' 1-based position, so i - 1 indexes the row just added.
    ''' </summary>
    Dim newRow1 As DataRow
    Dim i As Integer
#Region "Variables"

    Dim condicion As String
    ''' <summary>
    ''' Colour names captured when the user changes either gradient colour; the Closing handler
    ''' writes them back to the settings file.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String

#End Region

#Region " Codigo Propio de Programador "
    ''' <summary>
    ''' Repaints so the new gradient shows at once, then records each colour by name, which is the
    ''' form Configuraciones reads back with Color.FromName.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Replaces the default background with a diagonal gradient from TopLeftColor to
    ''' BottomRightColor over the whole client area; the base method is not called, so the gradient
    ''' is the only background.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)

        Dim gradientBrush As Brush = Nothing
        ' LinearGradientBrush throws when the rectangle has zero width or height, as when the form
        ' is minimised; the empty Catch drops that, and the Finally still disposes any brush that
        ' was made.
        Try
            gradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)

            ' Use the brush to paint the background of the form
            e.Graphics.FillRectangle(gradientBrush, Me.ClientRectangle)
        Catch
        Finally
            If Not gradientBrush Is Nothing Then gradientBrush.Dispose()
        End Try

    End Sub
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The gradient is computed from ClientRectangle, so a resize needs a full repaint to
        ' recompute it for the new size.
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Loads the saved gradient colours: reads ElriVo.xml from the folder of the executing assembly
    ''' and scans the add entries under configuration/Usuario whose key is the form's Name plus
    ''' Color1 or Color2. For a form named ConsultaPrestamoAso the keys are
    ''' ConsultaPrestamoAsoColor1 and ConsultaPrestamoAsoColor2. A missing file or section raises an
    ''' exception that nothing here catches.
    ''' </summary>
    Private Sub Configuraciones()

        Dim conn As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        Dim path As String = conn.Location
        Dim directory As String = path
        directory = System.IO.Path.GetDirectoryName(path)
        Dim file As New System.IO.FileInfo(directory & "\ElriVo.xml")
        Dim Xml As New System.Xml.XmlDocument

        Xml.Load(file.FullName)


        Dim objNodo As System.Xml.XmlNode
        ' Child nodes that are not add elements, such as XML comments, are skipped.
        For Each objNodo In Xml.Item("configuration").Item("Usuario")
            If objNodo.Name = "add" Then

                If objNodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    TopLeftColor.Color = System.Drawing.Color.FromName(objNodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If objNodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    BottomRightColor.Color = System.Drawing.Color.FromName(objNodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If

        Next objNodo


    End Sub

    ''' <summary>
    ''' Mirrors Configuraciones on close: finds the same two keys in ElriVo.xml, overwrites their
    ''' value attributes with Color1 and Color2, and saves the file. Keys that are absent are not
    ''' added, so only colours already listed in the file persist.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        Dim conn As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        Dim path As String = conn.Location
        Dim directory As String = path
        directory = System.IO.Path.GetDirectoryName(path)
        Dim file As New System.IO.FileInfo(directory & "\ElriVo.xml")
        Dim Xml As New System.Xml.XmlDocument

        Xml.Load(file.FullName)


        Dim objNodo As System.Xml.XmlNode
        For Each objNodo In Xml.Item("configuration").Item("Usuario")
            If objNodo.Name = "add" Then

                If objNodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    objNodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If objNodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    objNodo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If

        Next objNodo
        ' Saving rewrites the whole document in place, including the entries for other forms that
        ' were only read.
        Xml.Save(file.FullName)

    End Sub

    ''' <summary>
    ''' Attached to the form's KeyPress in Texto; Escape closes the form. Keys.Escape is compared
    ''' with the character code, which works because its value equals the ASCII escape code.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Microsoft.VisualBasic.Asc(e.KeyChar)
        If KeyAscii = System.Windows.Forms.Keys.Escape Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Full reset for a new query: clears the member, the loan and every amount field, sets both
    ''' Tags to 0 so Val on them yields 0, and empties the grid and its styles. Compare
    ''' LimpiarDatos, which keeps the member.
    ''' </summary>
    Private Sub Limpiar()
        TextBox1.Text = ""
        TextBox1.Tag = 0
        TextBox2.Text = ""
        TextBox4.Tag = 0
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox6.Text = ""
        TextBox7.Text = ""
        TxtMoneda1.Text = ""
        TxtMoneda6.Text = ""
        TxtMoneda7.Text = ""
        TxtMoneda8.Text = ""
        TxtMoneda11.Text = ""
        TxtMoneda12.Text = ""
        TxtMoneda13.Text = ""
        TxtMoneda14.Text = ""
        TxtMoneda15.Text = ""
        Label4.Text = ""
        Label7.Text = ""
        Label11.Text = ""
        Fecha1.ResetText()
        Fecha2.ResetText()
        ' dtDetalle must already exist here, which is why Load calls MakeTableDetalle before
        ' Limpiar.
        dtDetalle.Rows.Clear()
        dgDetalle.TableStyles.Clear()
        dgDetalle.DataSource = Nothing

    End Sub
    ''' <summary>
    ''' One-time setup run on load: creates the header tables, sets captions, marks the member,
    ''' order and key balance fields bold red, hides the spare currency controls, sets button
    ''' mnemonics and tooltips, and hooks Escape to close the form.
    ''' </summary>
    Private Sub Texto()


        'Parametros de los codigos asignamos la descripcion
        dtCodigo = New DataTable("CODIGO")

        ' Must exist before AsignarDataBindsBuscar runs, because that method clears it before
        ' replacing it.
        dtDescripcion = New DataTable("DESCRIPCION")

        Label1.Text = "Socio*"
        Label9.Text = "Orden de Compra*"
        Label3.Text = "Asociación"
        Label5.Text = "Total Préstamo"
        Label2.Text = "Fecha de Entrega"
        Label8.Text = "Moneda"
        Label6.Text = "Interés"
        Label10.Text = "Préstamo Nº"
        Label12.Text = "Plazo"
        Label13.Text = "Primer Vencimiento"
        Label14.Text = "Capital"
        Label15.Text = "Importe por Cuota"
        Label16.Text = "Total Saldo"
        Label17.Text = "Cotización"
        Label18.Text = "Saldo Capital"
        Label19.Text = "Saldo Interés"
        Label20.Text = "% Interés"
        Label21.Text = "Mes/es"

        Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8, System.Drawing.FontStyle.Bold)
        TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8, System.Drawing.FontStyle.Bold)
        TextBox1.ForeColor = System.Drawing.Color.IndianRed
        Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8, System.Drawing.FontStyle.Bold)
        TextBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8, System.Drawing.FontStyle.Bold)
        TextBox4.ForeColor = System.Drawing.Color.IndianRed
        Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8, System.Drawing.FontStyle.Bold)
        TxtMoneda7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8, System.Drawing.FontStyle.Bold)
        TxtMoneda7.ForeColor = System.Drawing.Color.IndianRed
        Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8, System.Drawing.FontStyle.Bold)
        TxtMoneda12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8, System.Drawing.FontStyle.Bold)
        TxtMoneda12.ForeColor = System.Drawing.Color.IndianRed
        Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8, System.Drawing.FontStyle.Bold)
        TxtMoneda13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8, System.Drawing.FontStyle.Bold)
        TxtMoneda13.ForeColor = System.Drawing.Color.IndianRed
        Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8, System.Drawing.FontStyle.Bold)
        TxtMoneda8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8, System.Drawing.FontStyle.Bold)
        TxtMoneda8.ForeColor = System.Drawing.Color.IndianRed

        ' These hidden currency controls serve only as formatters for the two grid loaders: each
        ' raw amount is written to one, passed through TextoSQL, and its Text is read back into
        ' the grid row.
        TxtMoneda2.Visible = False
        TxtMoneda3.Visible = False
        TxtMoneda4.Visible = False
        TxtMoneda5.Visible = False
        TxtMoneda9.Visible = False
        TxtMoneda10.Visible = False

        cmdCuotas.Text = "&Cuotas"
        cmdPagos.Text = "&Pagos"
        cmdLimpiar.Text = "Li&mpiar"


        Tool1.SetToolTip(cmdCuotas, "Muestra las Cuotas del Préstamo")
        Tool1.SetToolTip(cmdPagos, "Muestra los Pagos del Préstamo")
        Tool1.SetToolTip(cmdLimpiar, "Limpia la pantalla")
        AddHandler Me.KeyPress, AddressOf Salir
    End Sub
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Order matters: the detail and header tables must exist before Limpiar clears the first,
        ' and the saved colours are applied last, after the controls are set up.
        MakeTableDetalle()
        AsignarEventos(Me)


        Texto()
        Limpiar()

        Configuraciones()


    End Sub

    ''' <summary>
    ''' Shows the instalment schedule of the selected loan, but only once a member is entered; the
    ''' loan key comes from TextBox4.Tag, which the '*' search sets and Limpiar resets to 0.
    ''' </summary>
    Private Sub cmdCuotas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCuotas.Click
        If TextBox1.Text <> "" Then
            dgDetalle.CaptionText = "Detalle de Cuotas"
            CargarDetalleCuotas(Val(TextBox4.Tag))
        End If
    End Sub

    ''' <summary>
    ''' Same guard and same key as the Cuotas button, but loads the payments made against the loan.
    ''' </summary>
    Private Sub cmdPagos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPagos.Click
        If TextBox1.Text <> "" Then
            dgDetalle.CaptionText = "Detalle de Pagos"
            CargarDetallePagos(Val(TextBox4.Tag))
        End If
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
        TextBox1.Focus()

    End Sub

    ''' <summary>
    ''' Loads the header of loan parametro into the form. Binding each control to a column of the
    ''' returned table pushes the values of its current, first, row into the controls; after
    ''' formatting, all bindings are removed so the values stay as plain text and the next call can
    ''' bind again.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)

        ' WinForms refuses a second binding to the same property of a control, so existing
        ' bindings must go before new ones are added.
        LimpiarDatabinds()

        dtDescripcion.Clear()
        dtDescripcion = objPrestamo.DsRecorrerDescripcion(parametro)

        TextBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSOCIO"))
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSOCIO"))
        Label7.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSOCIO"))

        TextBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODASOCIACION"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMASOCIACION"))
        Label4.DataBindings.Add(New Binding("Text", dtDescripcion, "DESASOCIACION"))

        TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPRESTAMO"))


        TextBox7.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
        TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))
        Label11.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMONEDA"))

        TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "PLAZO"))
        Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAENTREGA"))
        Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "PRIMERVENCIMIENTO"))

        ' Runs after TextBox7.Tag is bound, so it reads the loan's currency code and sets the
        ' decimal count before the amounts are bound and formatted.
        DecimalMoneda()
        TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "CAPITAL"))
        TxtMoneda6.DataBindings.Add(New Binding("Text", dtDescripcion, "INTERES"))
        TxtMoneda7.DataBindings.Add(New Binding("Text", dtDescripcion, "IMPORTECUOTA"))
        TxtMoneda8.DataBindings.Add(New Binding("Text", dtDescripcion, "SALDO"))
        TxtMoneda11.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION1"))
        TxtMoneda12.DataBindings.Add(New Binding("Text", dtDescripcion, "SALDOCAPITAL"))
        TxtMoneda13.DataBindings.Add(New Binding("Text", dtDescripcion, "SALDOINTERES"))
        TxtMoneda14.DataBindings.Add(New Binding("Text", dtDescripcion, "PORINTERES"))
        TxtMoneda15.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALPRESTAMO"))

        ' Each amount control is given back its own bound text through TextoSQL after the decimal
        ' count has been set.
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda6.TextoSQL(TxtMoneda6.Text)
        TxtMoneda7.TextoSQL(TxtMoneda7.Text)
        TxtMoneda8.TextoSQL(TxtMoneda8.Text)
        TxtMoneda11.TextoSQL(TxtMoneda11.Text)
        TxtMoneda12.TextoSQL(TxtMoneda12.Text)
        TxtMoneda13.TextoSQL(TxtMoneda13.Text)
        TxtMoneda14.TextoSQL(TxtMoneda14.Text)
        TxtMoneda15.TextoSQL(TxtMoneda15.Text)

        ' Dropping the bindings here leaves the loaded values in the controls but detaches them
        ' from dtDescripcion.
        LimpiarDatabinds()

    End Sub


    ''' <summary>
    ''' Loan search over all non-deleted loans joined to their request, association and member; on a
    ''' choice the key is stored in TextBox2.Tag and the header is loaded.
    ''' </summary>
    Private Sub Buscar()

        Buscar_Tabla("ASOCIACIONPRESTAMOCAB P, ASOCIACIONSOLICITUDPRESTAMO S, ASOCIACION A, ASOCIACIONSOCIOS SO ", "A.DESCRIPCION", "P.CODPRESTAMO ", "CONVERT(VARCHAR(20),P.NUMPRESTAMO) ", "Buscar Préstamo", "P.CODSOLICITUD = S.CODSOLICITUD AND S.CODASOCIACION = A.CODASOCIACION AND S.CODSOCIO = SO.CODSOCIO AND P.ELIMINADO = 0 AND P.CODEMPRESA = ", "", "", "RTRIM(SO.APELLIDO) + ' ' + RTRIM(SO.NOMBRE)", "Socio", "CONVERT(VARCHAR(20),P.ORDENCOMPRANRO)", "Nro de Orden", " CONVERT(VARCHAR(10),P.FECHAENTREGA,103)", "Fecha Entrega", "", "", "")
        ' Only a non-zero Campo_clave_tablas after the search is treated as a selection.
        If Campo_clave_tablas <> 0 Then
            TextBox2.Tag = Campo_clave_tablas

            AsignarDataBindsBuscar(Campo_clave_tablas)
        End If

    End Sub
    ''' <summary>
    ''' Removes every binding AsignarDataBindsBuscar can add, plus those on the form and TextBox4;
    ''' it runs both before binding and right after, so no binding outlives one load.
    ''' </summary>
    Private Sub LimpiarDatabinds()

        Me.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        TextBox7.DataBindings.Clear()
        Label4.DataBindings.Clear()
        Label7.DataBindings.Clear()
        Label11.DataBindings.Clear()
        Fecha1.DataBindings.Clear()
        Fecha2.DataBindings.Clear()
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda6.DataBindings.Clear()
        TxtMoneda7.DataBindings.Clear()
        TxtMoneda8.DataBindings.Clear()
        TxtMoneda11.DataBindings.Clear()
        TxtMoneda12.DataBindings.Clear()
        TxtMoneda13.DataBindings.Clear()
        TxtMoneda14.DataBindings.Clear()
        TxtMoneda15.DataBindings.Clear()

    End Sub

    ''' <summary>
    ''' Builds the shared grid table once on load. LIN is numeric; every amount column is String
    ''' because it stores text already formatted by the currency controls. VENCIMIENTO holds a due
    ''' date for instalments and a collection date for payments.
    ''' </summary>
    Private Sub MakeTableDetalle()

        dtDetalle = New DataTable("dtDetalle")
        dtDetalle.Clear()

        Dim Col_lin As New DataColumn("LIN", GetType(System.Int64))
        Dim ColDESCOMPROBANTE As New DataColumn("DESCOMPROBANTE", GetType(System.String))
        Dim Col_num As New DataColumn("NUMCOBRO", GetType(System.String))
        Dim Col_vence As New DataColumn("VENCIMIENTO", GetType(System.String))
        Dim Col_amort As New DataColumn("AMORTIZACION", GetType(System.String))
        Dim Col_inte As New DataColumn("INTERES", GetType(System.String))
        Dim Col_cuota As New DataColumn("CUOTA", GetType(System.String))
        Dim Col_saldamort As New DataColumn("SALDOAMORTIZACION", GetType(System.String))
        Dim Col_saldinte As New DataColumn("SALDOINTERES", GetType(System.String))
        Dim Col_saldcuota As New DataColumn("SALDOCUOTA", GetType(System.String))
        Dim Col_descuento As New DataColumn("DESCUENTO", GetType(System.String))

        dtDetalle.Columns.Add(Col_lin)
        dtDetalle.Columns.Add(ColDESCOMPROBANTE)
        dtDetalle.Columns.Add(Col_num)
        dtDetalle.Columns.Add(Col_vence)
        dtDetalle.Columns.Add(Col_amort)
        dtDetalle.Columns.Add(Col_inte)
        dtDetalle.Columns.Add(Col_cuota)
        dtDetalle.Columns.Add(Col_saldamort)
        dtDetalle.Columns.Add(Col_saldinte)
        dtDetalle.Columns.Add(Col_saldcuota)
        dtDetalle.Columns.Add(Col_descuento)


    End Sub


    ''' <summary>
    ''' Grid style for the instalment view: line number, due date, amortisation, interest,
    ''' instalment and the three balances. The payment-only columns of dtDetalle stay hidden because
    ''' a style shows only the columns it lists.
    ''' </summary>
    Private Sub MakeStyleDetalleCuotas()
        Dim Col1 As DataGridTextBoxColumn

        Dim AppearanceTable As DataGridTableStyle = New DataGridTableStyle()
        ' Must equal dtDetalle's TableName for the DataGrid to apply this style; otherwise it
        ' shows all columns with default headers.
        AppearanceTable.MappingName = "dtDetalle"

        AppearanceTable.AlternatingBackColor = Color.LightGray
        AppearanceTable.AllowSorting = False
        AppearanceTable.ReadOnly = True

        Col1 = New DataGridTextBoxColumn
        Col1.MappingName = "LIN"
        Col1.HeaderText = "Nº"
        Col1.Width = 40
        AppearanceTable.GridColumnStyles.Add(Col1)

        Col1 = New DataGridTextBoxColumn
        Col1.MappingName = "VENCIMIENTO"
        Col1.HeaderText = "Vencimiento"
        Col1.Width = 75
        AppearanceTable.GridColumnStyles.Add(Col1)

        Col1 = New DataGridTextBoxColumn
        Col1.MappingName = "AMORTIZACION"
        Col1.HeaderText = "Amortización"
        Col1.Width = 90
        AppearanceTable.GridColumnStyles.Add(Col1)

        Col1 = New DataGridTextBoxColumn
        Col1.MappingName = "INTERES"
        Col1.HeaderText = "Interés"
        Col1.Width = 90
        AppearanceTable.GridColumnStyles.Add(Col1)

        Col1 = New DataGridTextBoxColumn
        Col1.MappingName = "CUOTA"
        Col1.HeaderText = "Cuota"
        Col1.Width = 90
        AppearanceTable.GridColumnStyles.Add(Col1)

        Col1 = New DataGridTextBoxColumn
        Col1.MappingName = "SALDOAMORTIZACION"
        Col1.HeaderText = "Saldo Amortización"
        Col1.Width = 110
        AppearanceTable.GridColumnStyles.Add(Col1)

        Col1 = New DataGridTextBoxColumn
        Col1.MappingName = "SALDOINTERES"
        Col1.HeaderText = "Saldo Interés"
        Col1.Width = 90
        AppearanceTable.GridColumnStyles.Add(Col1)

        Col1 = New DataGridTextBoxColumn
        Col1.MappingName = "SALDOCUOTA"
        Col1.HeaderText = "Saldo Cuota"
        Col1.Width = 90
        AppearanceTable.GridColumnStyles.Add(Col1)

        AppearanceTable.SelectionBackColor = System.Drawing.Color.SteelBlue

        dgDetalle.ReadOnly = True

        ' A DataGrid cannot hold two table styles with the same MappingName, so the previous
        ' style, from either view, is cleared before this one is added.
        dgDetalle.TableStyles.Clear()

        dgDetalle.TableStyles.Add(AppearanceTable)

    End Sub
    ''' <summary>
    ''' Grid style for the payment view: the LIN column is headed Cuota because it holds the
    ''' instalment number paid, and VENCIMIENTO is headed Fecha de Cobro because the loader stores
    ''' the collection date there. CUOTA and the balance columns are not listed, so they stay
    ''' hidden.
    ''' </summary>
    Private Sub MakeStyleDetallePagos()
        Dim Col1 As DataGridTextBoxColumn

        Dim AppearanceTable As DataGridTableStyle = New DataGridTableStyle()
        AppearanceTable.MappingName = "dtDetalle"

        AppearanceTable.AlternatingBackColor = Color.LightGray
        AppearanceTable.AllowSorting = False
        AppearanceTable.ReadOnly = True

        Col1 = New DataGridTextBoxColumn
        Col1.MappingName = "LIN"
        Col1.HeaderText = "Cuota"
        Col1.Width = 45
        AppearanceTable.GridColumnStyles.Add(Col1)

        Col1 = New DataGridTextBoxColumn
        Col1.MappingName = "DESCOMPROBANTE"
        Col1.HeaderText = "Comprobante"
        Col1.Width = 100
        AppearanceTable.GridColumnStyles.Add(Col1)

        Col1 = New DataGridTextBoxColumn
        Col1.MappingName = "NUMCOBRO"
        Col1.HeaderText = "Cobro Nº"
        Col1.Width = 90
        AppearanceTable.GridColumnStyles.Add(Col1)

        Col1 = New DataGridTextBoxColumn
        Col1.MappingName = "VENCIMIENTO"
        Col1.HeaderText = "Fecha de Cobro"
        Col1.Width = 100
        AppearanceTable.GridColumnStyles.Add(Col1)


        Col1 = New DataGridTextBoxColumn
        Col1.MappingName = "AMORTIZACION"
        Col1.HeaderText = "Amortización"
        Col1.Width = 100
        AppearanceTable.GridColumnStyles.Add(Col1)


        Col1 = New DataGridTextBoxColumn
        Col1.MappingName = "INTERES"
        Col1.HeaderText = "Interés"
        Col1.Width = 100
        AppearanceTable.GridColumnStyles.Add(Col1)

        Col1 = New DataGridTextBoxColumn
        Col1.MappingName = "DESCUENTO"
        Col1.HeaderText = "Descuento"
        Col1.Width = 100
        AppearanceTable.GridColumnStyles.Add(Col1)

        AppearanceTable.SelectionBackColor = System.Drawing.Color.SteelBlue
        AppearanceTable.HeaderFont = New System.Drawing.Font("Microsoft Sans Serif", 8, System.Drawing.FontStyle.Bold)

        dgDetalle.ReadOnly = True
        dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(AppearanceTable)

    End Sub
    ''' <summary>
    ''' Fills dtDetalle with the instalment schedule of loan codprestamo and shows it. Each source
    ''' row becomes one grid row numbered from 1, with its six amounts formatted through the hidden
    ''' currency controls. The data call is outside the Try, so a failure there is not turned into a
    ''' message box.
    ''' </summary>
    Private Sub CargarDetalleCuotas(ByVal codprestamo As Long)
        Dim dtTable As DataTable = New DataTable


        dtTable = objPrestamo.DsRecorrerDetallePres(codprestamo)

        dtDetalle.Rows.Clear()

        Try
            Dim c As Integer
            For c = 0 To dtTable.Rows.Count - 1

                ' Rows were cleared above and one is added per pass, so the count plus one is the
                ' line number and, minus one, the row index: on the third pass the count is 2, LIN
                ' is 3 and the values go to row 2.
                Me.i = dtDetalle.Rows.Count + 1

                newRow1 = dtDetalle.NewRow

                ' Item returns Object; with Option Strict Off it is converted to text implicitly
                ' when assigned.
                TxtMoneda2.Text = dtTable.Rows(c).Item("AMORTIZACION")
                TxtMoneda3.Text = dtTable.Rows(c).Item("INTERES")
                TxtMoneda4.Text = dtTable.Rows(c).Item("CUOTA")
                TxtMoneda5.Text = dtTable.Rows(c).Item("SALDOAMORTIZACION")
                TxtMoneda9.Text = dtTable.Rows(c).Item("SALDOINTERES")
                TxtMoneda10.Text = dtTable.Rows(c).Item("SALDOCUOTA")

                TxtMoneda2.TextoSQL(TxtMoneda2.Text)
                TxtMoneda3.TextoSQL(TxtMoneda3.Text)
                TxtMoneda4.TextoSQL(TxtMoneda4.Text)
                TxtMoneda5.TextoSQL(TxtMoneda5.Text)
                TxtMoneda9.TextoSQL(TxtMoneda9.Text)
                TxtMoneda10.TextoSQL(TxtMoneda10.Text)

                newRow1("LIN") = Me.i
                dtDetalle.Rows.Add(newRow1)

                ' Values are written after Rows.Add through the index, which addresses the row
                ' just added.
                dtDetalle.Rows(Me.i - 1)("VENCIMIENTO") = dtTable.Rows(c).Item("VENCIMIENTO")
                dtDetalle.Rows(Me.i - 1)("AMORTIZACION") = TxtMoneda2.Text
                dtDetalle.Rows(Me.i - 1)("INTERES") = TxtMoneda3.Text
                dtDetalle.Rows(Me.i - 1)("CUOTA") = TxtMoneda4.Text
                dtDetalle.Rows(Me.i - 1)("SALDOAMORTIZACION") = TxtMoneda5.Text
                dtDetalle.Rows(Me.i - 1)("SALDOINTERES") = TxtMoneda9.Text
                dtDetalle.Rows(Me.i - 1)("SALDOCUOTA") = TxtMoneda10.Text

            Next
            ' The style is applied whether or not any rows came back; the empty case below removes
            ' it again.
            MakeStyleDetalleCuotas()
            If dtDetalle.Rows.Count <> 0 Then

                dgDetalle.DataSource = dtDetalle
                ' The current cell moves to the last row, so with 12 instalments row 11 is
                ' selected.
                Dim filaDestino As Integer = dtDetalle.Rows.Count - 1
                Dim destino As DataGridCell = New DataGridCell(filaDestino, 0)
                dgDetalle.CurrentCell = destino

            Else
                ' With no rows the grid is emptied rather than left showing an earlier loan.
                dgDetalle.TableStyles.Clear()
                dgDetalle.DataSource = Nothing
            End If

        Catch ex As Exception
            ' Any error while building rows is shown with its full text, including the stack
            ' trace; rows added before the error stay in dtDetalle.
            MsgBox(ex.ToString)
        Finally
            ' The source table is disposed and focus returns to the member field on both success
            ' and failure.
            dtTable.Dispose()
            TextBox1.Focus()
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as CargarDetalleCuotas, for the payments of the loan. LIN takes the instalment
    ''' number from NUMCUOTA instead of a running count, so several payments of one instalment share
    ''' a number; i still counts rows and serves only as the index of the row just added.
    ''' </summary>
    Private Sub CargarDetallePagos(ByVal codprestamo As Long)
        Dim dtTable As DataTable = New DataTable
        dtTable = objPrestamo.DsRecorrerDetallePago(codprestamo)

        dtDetalle.Rows.Clear()

        Try
            Dim c As Integer
            For c = 0 To dtTable.Rows.Count - 1

                Me.i = dtDetalle.Rows.Count + 1

                newRow1 = dtDetalle.NewRow

                TxtMoneda2.Text = dtTable.Rows(c).Item("AMORTIZACION")
                TxtMoneda3.Text = dtTable.Rows(c).Item("INTERES")
                TxtMoneda4.Text = dtTable.Rows(c).Item("CUOTA")
                ' Only four amounts are formatted here; TxtMoneda5 carries the discount instead of
                ' a balance.
                TxtMoneda5.Text = dtTable.Rows(c).Item("DESCUENTO")

                TxtMoneda2.TextoSQL(TxtMoneda2.Text)
                TxtMoneda3.TextoSQL(TxtMoneda3.Text)
                TxtMoneda4.TextoSQL(TxtMoneda4.Text)
                TxtMoneda5.TextoSQL(TxtMoneda5.Text)

                newRow1("LIN") = dtTable.Rows(c).Item("NUMCUOTA")

                dtDetalle.Rows.Add(newRow1)
                dtDetalle.Rows(Me.i - 1)("DESCOMPROBANTE") = dtTable.Rows(c).Item("DESCOMPROBANTE")
                dtDetalle.Rows(Me.i - 1)("NUMCOBRO") = dtTable.Rows(c).Item("NUMCOBRO")
                ' The collection date goes into the VENCIMIENTO column, which the payment style
                ' heads as Fecha de Cobro.
                dtDetalle.Rows(Me.i - 1)("VENCIMIENTO") = dtTable.Rows(c).Item("FECHACOBRO")
                dtDetalle.Rows(Me.i - 1)("AMORTIZACION") = TxtMoneda2.Text
                dtDetalle.Rows(Me.i - 1)("INTERES") = TxtMoneda3.Text
                dtDetalle.Rows(Me.i - 1)("CUOTA") = TxtMoneda4.Text
                dtDetalle.Rows(Me.i - 1)("DESCUENTO") = TxtMoneda5.Text

            Next
            MakeStyleDetallePagos()

            If dtDetalle.Rows.Count <> 0 Then

                dgDetalle.DataSource = dtDetalle
                Dim filaDestino As Integer = dtDetalle.Rows.Count - 1
                Dim destino As DataGridCell = New DataGridCell(filaDestino, 0)
                dgDetalle.CurrentCell = destino
            Else
                dgDetalle.TableStyles.Clear()
                dgDetalle.DataSource = Nothing
            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            dtTable.Dispose()
            TextBox1.Focus()
        End Try

    End Sub

    ''' <summary>
    ''' Chooses the decimal count for the amount controls from the currency in TextBox7.Tag: when
    ''' the DECIMALES lookup for that currency and company returns "0" each gets 0 decimals,
    ''' otherwise each gets CANDECIMALESIMPORTE. It must run after TextBox7.Tag holds the loan's
    ''' currency and before amounts are formatted.
    ''' </summary>
    Sub DecimalMoneda()
        ' This is a string comparison, so only the text "0" selects whole numbers; any other
        ' returned value takes the else branch.
        If funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", Val(TextBox7.Tag), EmpCodigo) = "0" Then
            TxtMoneda1.TxtMonedaDecimales = CStr(0)
            TxtMoneda2.TxtMonedaDecimales = CStr(0)
            TxtMoneda3.TxtMonedaDecimales = CStr(0)
            TxtMoneda4.TxtMonedaDecimales = CStr(0)
            TxtMoneda5.TxtMonedaDecimales = CStr(0)
            TxtMoneda6.TxtMonedaDecimales = CStr(0)
            TxtMoneda7.TxtMonedaDecimales = CStr(0)
            TxtMoneda8.TxtMonedaDecimales = CStr(0)
            TxtMoneda9.TxtMonedaDecimales = CStr(0)
            TxtMoneda10.TxtMonedaDecimales = CStr(0)
            TxtMoneda11.TxtMonedaDecimales = CStr(0)
            TxtMoneda12.TxtMonedaDecimales = CStr(0)
            TxtMoneda13.TxtMonedaDecimales = CStr(0)
            TxtMoneda15.TxtMonedaDecimales = CStr(0)
            canDecimales = 0
        Else
            TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda2.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda3.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda4.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda5.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda6.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda7.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda8.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda9.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda10.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda11.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda12.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda13.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda15.TxtMonedaDecimales = CANDECIMALESIMPORTE
            canDecimales = CANDECIMALESIMPORTE
        End If

        ' The interest-rate field is left out of both branches and gets 4 decimals whatever the
        ' currency.
        TxtMoneda14.TxtMonedaDecimales = 4

    End Sub

    ''' <summary>
    ''' Up and Down both move to the order field; together with TextBox4_KeyDown the two fields form
    ''' a two-stop cycle.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown

        Select Case e.KeyCode

            Case System.Windows.Forms.Keys.Up
                TextBox4.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                TextBox4.Focus()
                e.Handled = True

        End Select
    End Sub
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown

        Select Case e.KeyCode

            Case System.Windows.Forms.Keys.Up
                TextBox1.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                TextBox1.Focus()
                e.Handled = True

        End Select
    End Sub


    ''' <summary>
    ''' Filters typing in the member field: characters not in StringCadena are dropped, Enter moves
    ''' to the order field, and '*' (code 42) opens a member search that, on a choice, puts the key
    ''' in Tag, the member number in Text and the name in Label7. The '*' itself is never typed into
    ''' the box.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = Microsoft.VisualBasic.Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = System.Windows.Forms.Keys.Enter Then
                TextBox4.Focus()
            End If
            If KeyAscii = 42 Then
                Buscar_Tabla("ASOCIACIONSOCIOS", "RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "CODSOCIO", "RTRIM(NUMSOCIO)", "Buscar Socio", " ELIMINADO = 0 AND CODEMPRESA = ", "", "", "CONVERT(VARCHAR(10),FECHAINGRESO,103)", "Ingreso", "CODIGO", "Socio Nº", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox1.Tag = Campo_clave_tablas
                    TextBox1.Text = Campo_numero_tablas.Trim
                    TextBox1.Text = TextBox1.Text.Trim
                    Label7.Text = Campo_descripcion_tablas

                End If
                KeyAscii = 0
            End If
        End If
        ' Setting Handled is what discards the key; KeyAscii = 0 only marks it for discarding.
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Same filter for the order field. '*' opens a loan search limited to the entered member when
    ''' TextBox1 has text, or over all members otherwise; the chosen loan key goes into Tag while
    ''' the box shows that loan's order number, looked up separately, so text and key differ.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = Microsoft.VisualBasic.Asc(e.KeyChar)
        Dim Cadena As String = "0123456789" & vbBack & vbCr & "*"
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = System.Windows.Forms.Keys.Enter Then
                cmdCuotas.Focus()
            End If
            If KeyAscii = 42 Then
                ' Val(TextBox1.Tag) puts the member key into the search filter; for member key 15
                ' the filter contains SO.CODSOCIO =  15.
                If TextBox1.Text.Trim <> "" Then
                    Buscar_Tabla("ASOCIACIONPRESTAMOCAB P, ASOCIACIONSOLICITUDPRESTAMO S, ASOCIACION A, ASOCIACIONSOCIOS SO ", "CONVERT(VARCHAR(10),P.FECHAENTREGA,103)", "P.CODPRESTAMO ", "CONVERT(VARCHAR(20),P.ORDENCOMPRANRO)", "Buscar Préstamo", "P.CODSOLICITUD = S.CODSOLICITUD AND S.CODASOCIACION = A.CODASOCIACION AND S.CODSOCIO = SO.CODSOCIO AND P.ELIMINADO = 0  AND SO.CODSOCIO =  " & Val(TextBox1.Tag) & "  AND P.CODEMPRESA = ", "", "", "CONVERT(VARCHAR(18),S.NUMSOLICITUD)", "Nro de Solicitud", " CONVERT(VARCHAR(20),P.NUMPRESTAMO) ", "Nro de Préstamo", "CONVERT(VARCHAR(20),ROUND(P.SALDOCAPITAL + P.SALDOINTERES,2))", "Saldo Total", "", "", "")

                Else
                    Buscar_Tabla("ASOCIACIONPRESTAMOCAB P, ASOCIACIONSOLICITUDPRESTAMO S, ASOCIACION A, ASOCIACIONSOCIOS SO ", " RTRIM(SO.APELLIDO) + ' ' + RTRIM(SO.NOMBRE)", "P.CODPRESTAMO ", "CONVERT(VARCHAR(20),P.ORDENCOMPRANRO)", "Buscar Préstamo", "P.CODSOLICITUD = S.CODSOLICITUD AND S.CODASOCIACION = A.CODASOCIACION AND S.CODSOCIO = SO.CODSOCIO AND P.ELIMINADO = 0 AND P.CODEMPRESA = ", "", "", "RTRIM(SO.NUMSOCIO)", "C.I. Socio", " CONVERT(VARCHAR(20),P.NUMPRESTAMO) ", "Nro de Préstamo", " CONVERT(VARCHAR(10),P.FECHAENTREGA,103)", "Fecha Entrega", "CONVERT(VARCHAR(20),ROUND(P.SALDOCAPITAL + P.SALDOINTERES,2))", "Saldo Total", "")

                End If
                If Campo_clave_tablas <> 0 Then
                    TextBox4.Tag = Campo_clave_tablas
                    ' The search returns the loan key, so the purchase-order number shown is
                    ' fetched from ASOCIACIONPRESTAMOCAB by that key and company.
                    TextBox4.Text = funcion.Descripcion_Tabla("ORDENCOMPRANRO", "ASOCIACIONPRESTAMOCAB", "CODPRESTAMO", Val(Campo_clave_tablas), EmpCodigo)
                    TextBox4.Text = TextBox4.Text.Trim
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Validates the typed member number against non-deleted members through the shared helper,
    ''' which is passed TextBox1 and Label7; when Label7 is empty afterwards, the whole form is
    ''' reset.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated

        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdCuotas, TextBox1, Label7, "CODSOCIO", "ASOCIACIONSOCIOS", "RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "ELIMINADO = 0  AND NUMSOCIO", EmpCodigo), Nothing)

        If Label7.Text.Trim = "" Then
            Limpiar()
        End If

    End Sub
    ''' <summary>
    ''' Validates the order number, limited to the entered member when there is one, then loads the
    ''' loan header by the key in TextBox4.Tag, or clears the loan fields when the box is empty.
    ''' </summary>
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated

        ' Throwaway label that receives the delivery-date description the helper looks up; it is
        ' never shown.
        Dim descrip As New Label
        If TextBox1.Text = "" Then

            Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdCuotas, TextBox4, descrip, "CODPRESTAMO", "ASOCIACIONPRESTAMOCAB", "FECHAENTREGA", "ELIMINADO = 0 AND ORDENCOMPRANRO", EmpCodigo), Nothing)

        Else
            Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdCuotas, TextBox4, descrip, "CODPRESTAMO", "ASOCIACIONPRESTAMOCAB", "FECHAENTREGA", "ELIMINADO = 0  AND CODSOCIO = " & Val(TextBox1.Tag) & " AND ORDENCOMPRANRO", EmpCodigo), Nothing)
        End If
        If TextBox4.Text.Trim <> "" Then
            AsignarDataBindsBuscar(Val(TextBox4.Tag))

        Else
            LimpiarDatos()

        End If
    End Sub


    ''' <summary>
    ''' Loan-only reset: clears the same fields as Limpiar except the member number, its key and its
    ''' name, so the chosen member stays while another loan is picked.
    ''' </summary>
    Private Sub LimpiarDatos()
        TextBox2.Text = ""
        TextBox4.Tag = 0
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox6.Text = ""
        TextBox7.Text = ""
        TxtMoneda1.Text = ""
        TxtMoneda6.Text = ""
        TxtMoneda7.Text = ""
        TxtMoneda8.Text = ""
        TxtMoneda11.Text = ""
        TxtMoneda12.Text = ""
        TxtMoneda13.Text = ""
        TxtMoneda14.Text = ""
        TxtMoneda15.Text = ""
        Label4.Text = ""
        Label11.Text = ""
        Fecha1.ResetText()
        Fecha2.ResetText()
        dtDetalle.Rows.Clear()
        dgDetalle.TableStyles.Clear()
        dgDetalle.DataSource = Nothing

    End Sub
#End Region

End Class
End Namespace
