' Runs a payment entry form with a diagonal gradient background, keyboard and focus handling, and
' a set of panels and grids that are reset before each new record. Load prepares it in a fixed
' order: fonts, colours and the Esc handler go on the controls first; then the fields are cleared
' and the grids rebuilt, captions and decimals are set, and the window settings are read from
' ElriVo.xml beside the assembly. Window state and the two gradient colours are read from that
' file at load and written back to it on closing. Color1 and Color2 carry the chosen colours from
' the colour pickers to the closing save.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Xml
Imports System.Reflection

Namespace Prestamos
Partial Public Class Paganzas1
    Inherits System.Windows.Forms.Form
    Private Sub ColorChanged(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, _
    TopLeftColor.ColorChanged
        ' Refresh makes OnPaintBackground run again with the new colours. Color.Name is the known
        ' colour name where there is one, otherwise a hex ARGB string.
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Paints the whole client area with a gradient from TopLeftColor to BottomRightColor.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim myBrush As Brush

        ' A minimized form has an empty client rectangle, and LinearGradientBrush throws on an
        ' empty rectangle. The empty Catch swallows that, so the background is simply not drawn.
        Try
            ' Create a new gradient brush.
            myBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(myBrush, Me.ClientRectangle)           ' Draw the background for the form.

        Catch
        Finally
            ' myBrush stays Nothing when the constructor threw, so it is checked before Dispose.
            If Not myBrush Is Nothing Then myBrush.Dispose()                ' Dispose of the brush once we've finished with it.
        End Try
    End Sub

    ''' <summary>
    ''' The gradient is built from ClientRectangle, so each resize needs a full repaint to stretch
    ''' it over the new size.
    ''' </summary>
    Private Sub Paganzas_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml from the folder of the running assembly. A missing file or a malformed
    ''' file throws, and Load does not catch it.
    ''' </summary>
    Sub Configuraciones()
        Dim Thisprog As Assembly
        Dim strDataDir As String
        Dim fiUsuarioFile As FileInfo
        Dim nodeBase As XmlNode
        Dim param As String
        Dim miDoc As XmlDocument


        Thisprog = System.Reflection.Assembly.GetExecutingAssembly()
        param = Thisprog.Location
        strDataDir = param
        strDataDir = Path.GetDirectoryName(param)
        ' The file is expected next to the executing assembly, under the same path that
        ' Paganzas_Closing writes to.
        fiUsuarioFile = New FileInfo(strDataDir + "\ElriVo.xml")
        miDoc = New XmlDocument()
        miDoc.XmlResolver = Nothing
        miDoc.Load(fiUsuarioFile.FullName)

        ' Walks the children of configuration/Usuario. A missing element, or an add node without a
        ' key or value attribute, gives a NullReferenceException. Keys are compared
        ' case-sensitively.
        For Each nodeBase In miDoc("configuration")("Usuario")
            If nodeBase.Name = "add" Then
                If nodeBase.Attributes.GetNamedItem("key").Value = "Paganzas" Then
                    ' Only "1" maximizes. Any other value, "0" included, gives a normal window.
                    If nodeBase.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If nodeBase.Attributes.GetNamedItem("key").Value = "PaganzasColor1" Then
                    TopLeftColor.Color = Color.FromName(nodeBase.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodeBase.Attributes.GetNamedItem("key").Value = "PaganzasColor2" Then
                    BottomRightColor.Color = Color.FromName(nodeBase.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Reloads the same ElriVo.xml and overwrites the values of the entries that already exist. A
    ''' key that is not in the file is not added, so a missing entry is never saved.
    ''' </summary>
    Private Sub Paganzas_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        Dim Thisprog As System.Reflection.Assembly
        Dim strDataDir As String
        Dim fiUsuarioFile As System.IO.FileInfo
        Dim nodeBase As System.Xml.XmlNode
        Dim param As String
        Dim miDoc As System.Xml.XmlDocument

        Thisprog = System.Reflection.Assembly.GetExecutingAssembly()
        param = Thisprog.Location
        strDataDir = param
        strDataDir = Path.GetDirectoryName(param)
        fiUsuarioFile = New FileInfo(strDataDir + "\ElriVo.xml")
        miDoc = New XmlDocument()
        miDoc.XmlResolver = Nothing
        miDoc.Load(fiUsuarioFile.FullName)

        For Each nodeBase In miDoc("configuration")("Usuario")
            If nodeBase.Name = "add" Then
                If nodeBase.Attributes.GetNamedItem("key").Value = "Paganzas" Then
                    ' A minimized form is stored as "0", the same as a normal one.
                    If Me.WindowState = FormWindowState.Maximized Then
                        nodeBase.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodeBase.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If nodeBase.Attributes.GetNamedItem("key").Value = "PaganzasColor1" Then
                    ' Color1 and Color2 hold whatever ColorChanged last stored.
                    nodeBase.Attributes.GetNamedItem("value").Value = Color1
                End If
                If nodeBase.Attributes.GetNamedItem("key").Value = "PaganzasColor2" Then
                    nodeBase.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' Saving rewrites the whole file, entries of other forms included.
        miDoc.Save(fiUsuarioFile.FullName)
    End Sub
    ''' <summary>
    ''' Styles only the direct children of elControl, not their descendants, which is why Load calls
    ''' it once for each panel and once for the form.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim No1, No2, No3, No4 As Single
        Dim cl As New Funcion.Funcion

        ' Each size gets a quarter point added. For example, a TAMANO1 of 8 gives No1 = 8.25 pt.
        No1 = CDbl(TAMANO1) + 0.25
        No2 = CDbl(TAMANO2) + 0.25
        No3 = CDbl(TAMANO3) + 0.25
        No4 = CDbl(TAMANO4) + 0.25

        For Each ctl As System.Windows.Forms.Control In elControl.Controls
            ' Matching is on the short runtime type name, so a subclass of TextBox or Button keeps
            ' its own font and colour.
            If ctl.GetType.Name = "TextBox" Or ctl.GetType.Name = "RadioButton" Or ctl.GetType.Name = "TxtConta" Or ctl.GetType.Name = "ComboBox" Or ctl.GetType.Name = "TxtMoneda" Or ctl.GetType.Name = "CheckedListBox" Or ctl.GetType.Name = "TxtDate" Or ctl.GetType.Name = "DataGrid" Then
                ' Asignando Letra y tamaño textbox
                ctl.Font = New Font("Microsoft Sans Serif", No1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ' Asignando Color textbox, radiobutton, combos monedas, cheklistbox
                ctl.ForeColor = Color.FromArgb(cl.ColorRed(CONCOLOR1), cl.ColorGreen(CONCOLOR1), cl.ColorBlue(CONCOLOR1))
            End If
            If ctl.GetType.Name = "Label" Or ctl.GetType.Name = "GroupBox" Then
                ' Asignando Letra y tamaño label
                ctl.Font = New Font("Microsoft Sans Serif", No2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctl.ForeColor = Color.FromArgb(cl.ColorRed(CONCOLOR2), cl.ColorGreen(CONCOLOR2), cl.ColorBlue(CONCOLOR2))
            End If
            If ctl.GetType.Name = "CheckBox" Then
                ctl.Font = New Font("Microsoft Sans Serif", No1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctl.ForeColor = Color.FromArgb(cl.ColorRed(CONCOLOR4), cl.ColorGreen(CONCOLOR4), cl.ColorBlue(CONCOLOR4))
            End If
            If ctl.GetType.Name = "Button" Then
                ' Asignando Letra y tamaño Botones
                ctl.Font = New Font("Microsoft Sans Serif", No3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctl.ForeColor = Color.FromArgb(cl.ColorRed(CONCOLOR3), cl.ColorGreen(CONCOLOR3), cl.ColorBlue(CONCOLOR3))
            End If
            ' TxtMoneda also matches the first block. This block runs after it, so TxtMoneda ends
            ' up with the No3 size and CONCOLOR3.
            If ctl.GetType.Name = "TxtMoneda" Then
                ctl.Font = New Font("Microsoft Sans Serif", No3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctl.ForeColor = Color.FromArgb(cl.ColorRed(CONCOLOR3), cl.ColorGreen(CONCOLOR3), cl.ColorBlue(CONCOLOR3))
            End If
            ' Every direct child gets Salir, whatever its type. Calling this twice on the same
            ' container would attach the handler twice.
            AddHandler ctl.KeyPress, AddressOf Salir
        Next
    End Sub
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' Esc (27) closes the form, which raises Closing and so saves the settings file.
        If KeyAscii = 27 Then Me.Close()
    End Sub
    Sub Mensaje(ByVal mensaje_desplegar As String)
        ' "0" or an empty text (what the field checks return when all is well) mean there is nothing
        ' to show; an empty text would otherwise blank the warning on screen.
        If mensaje_desplegar = "0" Or mensaje_desplegar = "" Then Exit Sub
        ' These properties set the popup's title, text and auto show/hide behaviour. BringToFront
        ' keeps it above the panels.
        Me.WinPopup1.WinPopupTitulo = "ElriVo"
        Me.WinPopup1.WinPopupMensaje = mensaje_desplegar
        Me.WinPopup1.WinPopupAutoHide = True
        Me.WinPopup1.WinPopupGosthSpeed = 25
        Me.WinPopup1.WinPopupAutoShow = True
        Me.WinPopup1.WinPopupGosth = True
        Me.WinPopup1.BringToFront()
    End Sub
    ''' <summary>
    ''' Browse mode: creation, search, deletion and navigation are available, and save and cancel
    ''' are not. DeshabilitarBotones sets the exact opposite state.
    ''' </summary>
    Sub HabilitarBotones()
        Me.cmdNuevo.Enabled = True
        cmdGrabar.Enabled = False
        cmdCancelar.Enabled = False
        cmdEliminar.Enabled = True
        cmdBuscar.Enabled = True
        cmdPrimero.Enabled = True
        cmdAnterior.Enabled = True
        cmdSiguiente.Enabled = True
        cmdUltimo.Enabled = True
    End Sub
    ''' <summary>
    ''' Edit mode: only save and cancel stay available, so navigation cannot leave a half-entered
    ''' record.
    ''' </summary>
    Sub DeshabilitarBotones()
        Me.cmdNuevo.Enabled = False
        cmdGrabar.Enabled = True
        cmdCancelar.Enabled = True
        cmdEliminar.Enabled = False
        cmdBuscar.Enabled = False
        cmdPrimero.Enabled = False
        cmdAnterior.Enabled = False
        cmdSiguiente.Enabled = False
        cmdUltimo.Enabled = False
    End Sub
    Sub Limpiar()
        TextBox1.Text = ""                          'Comprobante
        TextBox2.Text = ""                          'Sucursal
        ' The branch code is kept in the Tag, and the line near the end of this method uses it to
        ' look up the branch number shown in TextBox2.
        TextBox2.Tag = SucCodigo                    'Sucursal
        TextBox3.Text = ""                          'Proveedor
        TextBox3.Tag() = 0                          'Proveedor
        TextBox4.Text = ""                          'Comprobante
        TextBox5.Text = ""                          'Numero
        TextBox6.Text = ""                          'Moneda
        TextBox16.Text = ""                         'planilla
        TextBox9.Text = Now.ToShortDateString       'Fecha pago
        TextBox12.Text = ""                         'Numero planilla interno 

        TxtMoneda1.Text = ""        'Cotizacion
        TxtMoneda1.Text = 0         'Cotizacion
        TxtMoneda2.Text = ""
        TxtMoneda3.Text = 0
        TxtMoneda4.Text = ""        'Importe
        TxtMoneda5.Text = ""        'Total
        TxtMoneda6.Text = ""        'Diferencia

        TextBox15.Tag = 0           'Comprobante
        TextBox15.Text = ""         'Comprobane del documento
        TextBox3.Enabled = True
        TextBox6.Enabled = True

        TxtMoneda25.Enabled = True
        TxtMoneda26.Enabled = True

        Label59.Text = "Cotización1"
        TxtMoneda7.Text = ""        'Total
        TextBox50.Text = ""         'Moneda
        TextBox51.Text = ""         'Forma de pago
        TxtMoneda5.Text = ""        'Importe
        TxtMoneda6.Text = ""        'Cotizacion
        TxtMoneda8.Text = ""        'Cotizacion2
        TxtMoneda25.Text = ""       'ComisionCot
        TxtMoneda26.Text = ""       'comisionImp

        ' This lookup hits the database on every clear, using the SucCodigo and EmpCodigo already
        ' loaded.
        Label9.Text = sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)           'Descripcion sucursal
        Label10.Text = ""          'Descripcion Proveedor 
        Label11.Text = ""          'Descripcion Comprobante
        Label12.Text = ""          'Descripcion Moneda 
        TextBox25.Text = ""
        TextBox24.Text = ""
        TextBox1.Visible = False    'Numero de planilla
        TextBox12.Visible = False

        ' This overwrites the 0 put in TextBox3.Tag above, so the Tag ends up as an empty string.
        TextBox3.Tag = ""   'Ced Proveedor
        TextBox4.Tag = ""   'Codigo comprobante
        TextBox5.Tag = ""   'Comprobante
        TextBox6.Tag = ""   'Codigo Moneda
        TextBox9.Tag = ""   'Fecha
        TextBox50.Tag = ""  'Codigo Moneda
        TextBox51.Tag = ""  'Codigo formapago

        Label22.Text = "Total "
        lblDiferencia.Text = "Vuelto "
        ' Clears the bindings of the two amount boxes so that a binding left from the last record
        ' cannot put a value back into the cleared fields.
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()

        'Datos de los grids

        TextBox7.Text = ""  'Documento
        TextBox7.Tag = 0    'Documento
        TextBox8.Text = ""
        TextBox11.Text = ""
        TextBox13.Text = ""
        TextBox14.Text = ""
        TextBox7.Visible = False
        TextBox8.Visible = False
        TextBox11.Visible = False
        TextBox13.Visible = False
        TextBox14.Visible = False
        Label60.Visible = False
        Label61.Visible = False
        Label63.Visible = False
        Label64.Visible = False
        Label13.Text = ""       'Existe
        TextBox10.Text = ""     'Existe
        Label13.Visible = False
        TextBox10.Visible = False

        TextBox17.Text = ""     'banco
        TextBox23.Text = ""     'CEdula
        TextBox18.Text = ""     'Numcheque
        TextBox19.Text = ""     'Codmoneda
        TextBox20.Text = ""     'moneda
        TxtMoneda9.Text = ""    'Importe
        TxtMoneda11.Text = ""   'Cotizacion
        TextBox21.Text = ""     'Comprob
        TxtMoneda12.Text = ""     'Existe
        TxtMoneda13.Text = ""     'Codcliente 
        TextBox21.Visible = False     'Comprob
        TxtMoneda14.Text = ""
        TxtMoneda15.Text = ""

        Panelcheque.Visible = False
        PanelDebitos.Visible = False
        PanelFP.Visible = True
        SimboloMonedaRecibo = ""

        ' CheckedListBox1 must hold at least two items or SetItemChecked throws. The list ends
        ' with only the first item checked.
        CheckedListBox1.SetItemChecked(0, False)
        CheckedListBox1.SetItemChecked(1, False)
        CheckedListBox1.SetItemChecked(0, True)

        ' TextBox12 was cleared above. It ends as "1" while staying hidden.
        TextBox12.Text = "1"        'Numero de planillas interno

        TextBox2.Text = sentFuncion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", TextBox2.Tag, EmpCodigo)
        'Crea un tebla con la entrada de dinero
        crearTablaFormaPago()
        MakeStyleFormaPago()

        ' A DataSet built this way starts with no tables, so the grid receives whatever
        ' Tables("detFormaPago") returns on that new set.
        myDataSet = New DataSet("detFormaPago")
        dgformas.DataSource = myDataSet.Tables("detFormaPago")

        'Crea una tabla con las fac. o notas
        MakeTableFacturas()
        MakeStyleFacturas()
        myDataSet2 = New DataSet("detFactura")
        dgFacturas.DataSource = myDataSet2.Tables("detFactura")

        MakeTablaCheque()
        MakeStyleCheque()
        ' myDataSet is reused here, so after this line it refers to the detCheque set and no
        ' longer to the detFormaPago set.
        myDataSet = New DataSet("detCheque")
        DgCheque.DataSource = myDataSet.Tables("detCheque")

        ' Focus lands on the New button, ready for the next record.
        cmdNuevo.Focus()

    End Sub
    ''' <summary>
    ''' Called by Load right after Limpiar, so these captions overwrite any caption Limpiar set,
    ''' Label22 among them.
    ''' </summary>
    Sub Texto()
        ' Labels retornan tambien a un valor predeteminado 
        Label1.Text = "Sucursal"
        Label2.Text = "Proveedor"
        Label3.Text = "Comprobante"
        Label4.Text = "Número"
        Label59.Text = "Cotización1 "
        Label66.Text = "Cotización2"
        Label20.Text = "Moneda"
        Label16.Text = "Nro.Planilla*"
        Label6.Text = "Importe"
        Label8.Text = "Fecha Pago"
        Label15.Text = "Saldo"
        Label22.Text = "Total "
        Label50.Text = "Moneda"
        Label51.Text = "F.Pago"
        Label52.Text = "Importe"
        Label53.Text = "Cotización1"
        Label54.Text = "Cotización2"
        cmdNuevo.Text = "&Nuevo"
        cmdGrabar.Text = "&Grabar"
        cmdCancelar.Text = "&Cancelar"
        cmdEliminar.Text = "&Eliminar"
        cmdBuscar.Text = "&Buscar"
        cmdPrimero.Text = "&Primero"
        cmdAnterior.Text = "&Anterior"
        cmdSiguiente.Text = "&Siguiente"
        cmdUltimo.Text = "&Ultimo"
        label30.Text = "Comision."
        Label21.Text = "Descripción"
        Label23.Text = "Número"
        Label24.Text = "Cuota"
        Label25.Text = "Importe "
        Label26.Text = "Moneda"
        Label27.Text = "Cotización "
        Label28.Text = "Imp."
        Label19.Text = "Total "
        Label14.Text = "Diferencia "


        ' DECIMALES
        TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE 'Cotizacion1
        TxtMoneda2.TxtMonedaDecimales = CANDECIMALESIMPORTE 'Cotizacion2
        TxtMoneda3.TxtMonedaDecimales = CANDECIMALESIMPORTE 'Tot Entrada  
        TxtMoneda4.TxtMonedaDecimales = CANDECIMALESIMPORTE ' Imporet
        TxtMoneda5.TxtMonedaDecimales = CANDECIMALESIMPORTE '      Total 
        TxtMoneda6.TxtMonedaDecimales = CANDECIMALESIMPORTE '    Dif.
        TxtMoneda7.TxtMonedaDecimales = CANDECIMALESIMPORTE ' Total    
        TxtMoneda8.TxtMonedaDecimales = CANDECIMALESIMPORTE ' Cotizacion 
        TxtMoneda10.TxtMonedaDecimales = CANDECIMALESIMPORTE 'Cotizacion2
        TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE 'cotizacion1
        TxtMoneda25.TxtMonedaDecimales = CANDECIMALESIMPORTE ' comision
        TxtMoneda26.TxtMonedaDecimales = CANDECIMALESIMPORTE ' comision
        TxtMoneda9.TxtMonedaDecimales = CANDECIMALESIMPORTE 'Importe
        TxtMoneda11.TxtMonedaDecimales = CANDECIMALESIMPORTE 'Cotizacion
        TxtMoneda12.TxtMonedaDecimales = CANDECIMALESIMPORTE ' Existe  
        TxtMoneda13.TxtMonedaDecimales = CANDECIMALESIMPORTE ' Cliente
        TxtMoneda14.TxtMonedaDecimales = CANDECIMALESIMPORTE 'Existe
        TxtMoneda15.TxtMonedaDecimales = CANDECIMALESIMPORTE 'Cotizacion2


        Tool.SetToolTip(cmdNuevo, "Crea un registro nuevo")
        Tool.SetToolTip(cmdCancelar, "Cancela la acción actual")
        Tool.SetToolTip(cmdEliminar, "Elimina un registro")
        Tool.SetToolTip(cmdPrimero, "Se ubica en el primer registro")
        Tool.SetToolTip(cmdAnterior, "Se ubica en el registro anterior al actual")
        Tool.SetToolTip(cmdSiguiente, "Se ubica en el siguiente registro al actual")
        Tool.SetToolTip(cmdUltimo, "Se ubica en el último registro")
        Tool.SetToolTip(cmdBuscar, "Busca registros")
        ' Together these let a single click check an item and select only one entry at a time.
        CheckedListBox1.SelectionMode = SelectionMode.One
        CheckedListBox1.CheckOnClick = True
    End Sub

    'Paganças 1
    Private Sub Paganzas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Ver como afecta esta funcion para el control de hijo que no es un contrl suelto 
        AsignarEventos(Me.Panel1)
        ' The panels are styled one by one because AsignarEventos does not recurse. The call with
        ' Me covers the panels themselves and any control placed directly on the form.
        AsignarEventos(Me.Panel2)
        AsignarEventos(Me.Panelcheque)
        AsignarEventos(Me.PanelFP)
        AsignarEventos(Me.PanelDebitos)
        AsignarEventos(Me)
        MoverLinea(Me, False)
        MoverLineaDeb(Me, False)
        ' Limpiar runs before Texto, so the captions Texto sets are the ones left on screen.
        Limpiar()
        Texto()
        ' Configuraciones runs after the fields are reset, so the saved window state and colours
        ' are applied last. An exception from it leaves the rest of Load undone.
        Configuraciones()
        HabilitarBotones()

        ' This reads the CODMONEDA of the MONEDA row whose NUMMONEDA is MONEDA1 (it read DECIMALES, a
        ' slip: that is no currency code). CLng throws if that lookup comes back empty or non-numeric.
        codMonedaPrincipal = CLng(sentFuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", MONEDA1, EmpCodigo))
        ' The decimal count of the main currency is read through its code, so it depends on the
        ' lookup just above.
        candecimalMonedaPrincipal = CInt(DecimalMoneda(codMonedaPrincipal))
        ' Both main-currency values are set before Nuevo is called.
        Nuevo()

    End Sub
    ''' <summary>
    ''' On each activation, this finds the sibling after the active control in its parent's Controls
    ''' order, focuses it, and then gives focus back to the active control. For example, with the
    ''' control at index 3 and index 4 hidden, index 5 gets the brief focus.
    ''' </summary>
    Private Sub TipoPago_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated

        Dim ctl, elparent, siguiente As Control
        ctl = Me.ActiveControl
        Dim Nom3 As String
        Dim inte As Integer
        Try
            ctl.Focus()
            Nom3 = ctl.Name
            elparent = ctl.Parent
            Nom3 = elparent.Name
            inte = elparent.Controls.IndexOf(ctl) + 1
            siguiente = elparent.Controls.Item(inte)
            ' Only one hidden sibling is skipped. If the next one is also hidden, it is focused as
            ' it is.
            If siguiente.Visible = False Then
                inte = elparent.Controls.IndexOf(siguiente) + 1
                siguiente = elparent.Controls.Item(inte)
            End If
            Nom3 = siguiente.Name
            siguiente.Focus()
            ctl.Focus()
        Catch
        End Try
    End Sub

    Private Sub TipoPago_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Validated

        Try
            ' When the form is validated with a button active, selection moves to TextBox2. A
            ' Nothing ActiveControl throws and is ignored.
            If Me.ActiveControl.GetType.Name = "Button" Then
                TextBox2.Select()
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Binds the currency fields to the default currency returned by Predeterminado, ordered by
    ''' PRIORIDAD.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Try
            Dim Datos As New DataSet
            ' *******************Consulta a la tabla**********************************
            Datos = sentFuncion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")
            ' The old bindings are cleared first because adding a second binding to the same
            ' property of a control throws.
            TextBox6.DataBindings.Clear()
            Label12.DataBindings.Clear()
            ' "Table" is the default name a DataAdapter gives the first table it fills.
            Label12.DataBindings.Add(New Binding("Text", Datos, "Table.DESMONEDA"))
            TextBox6.DataBindings.Add(New Binding("Text", Datos, "Table.NUMMONEDA"))
            TextBox6.DataBindings.Add(New Binding("Tag", Datos, "Table.CODMONEDA"))
            'Moneda Cotizacion
            MonedaCotizacionRecibo()
        Catch
        Finally
            ' The Finally block checks the result even after a swallowed exception, so a failed
            ' lookup or an empty result both show the warning.
            If TextBox6.Text = "" Then Mensaje("No existe una moneda predeterminada, por favor ingrese una")
        End Try
        ' *****************************************************
    End Sub

End Class
End Namespace
