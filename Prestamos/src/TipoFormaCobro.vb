' Maintains payment-collection-type records on a Windows form with new, modify, save, cancel,
' delete, first/previous/next/last navigation, search and a report. Two datasets work together: ds
' holds the list of record keys for the company and tracks the navigation position, while DsMover
' holds the full detail of the current key and is copied into the text boxes, check boxes and
' radio buttons. Hidden text boxes carry the key and the 0/1 flags, and change handlers mirror
' them into the visible controls. The Grabar button caption records whether a save inserts or
' updates. On load and close the form reads and rewrites its window state and gradient colors in
' an XML file beside the executable.
Namespace Prestamos
Public Class TipoFormaCobro

#Region " Código generado por el Diseñador de Windows Forms "

    Public Sub New()
        MyBase.New()
        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()
        'Agregar cualquier inicialización después de la llamada a InitializeComponent()
    End Sub

#End Region

#Region " APLICAR COLORES "

    ''' <summary>
    ''' Color names of the two pickers, written only by ColorChanged and saved by _Closing.
    ''' Color.Name gives a known color's name, or a hexadecimal ARGB string for other colors.
    ''' </summary>
    Dim color1 As String
    Dim color2 As String

    ''' <summary>
    ''' Repaints so the background gradient picks up the new picker colors at once, then records
    ''' both names for the XML save on close.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()

        color1 = TopLeftColor.Color.Name.ToString
        color2 = BottomRightColor.Color.Name.ToString

    End Sub

    ''' <summary>
    ''' Replaces the default background with a diagonal gradient from the top-left picker color to
    ''' the bottom-right one across the whole client area. A zero-size client area, as when
    ''' minimized, makes the gradient brush constructor throw, and the empty Catch keeps painting
    ''' from failing in that case.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim pincel As Brush
        Try
            pincel = New System.Drawing.Drawing2D.LinearGradientBrush(ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(pincel, ClientRectangle)
        Catch
        Finally
            If Not pincel Is Nothing Then
                pincel.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The gradient is sized to ClientRectangle, so the form must repaint in full whenever its size
    ''' changes or the old gradient would remain stretched over part of it.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

#End Region

#Region " COSAS DE XML "

    ''' <summary>
    ''' Reads ElriVo.xml beside the executable, and Load throws if the file is missing. Under
    ''' configuration/Usuario, the add entry keyed by the form name holds "1" for maximized. The
    ''' entries ending in Color1 and Color2 hold color names for the pickers. Every add node needs
    ''' key and value attributes.
    ''' </summary>
    Private Sub Configuraciones()
        ' The XML file is looked up in the directory of the running assembly, not in the current
        ' working directory.
        Dim executable As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim ruta As String = executable.Location()
        Dim pathOnly As String = ruta
        pathOnly = System.IO.Path.GetDirectoryName(ruta)
        Dim fileInfo As New System.IO.FileInfo(pathOnly + "\ElriVo.xml")
        Dim mXMLDoc As New Xml.XmlDocument()
        mXMLDoc.Load(fileInfo.FullName)
        'Nos aseguramos que estamos hablando del xml indicado
        'e iniciamos la busqueda del nodo
        Dim myNode As System.Xml.XmlNode
        ' Item returns Nothing when configuration or Usuario is absent, so the loop throws on a
        ' file without them. Each add entry is checked against all three keys, and a later
        ' matching entry overrides an earlier one.
        For Each myNode In mXMLDoc.Item("configuration").Item("Usuario")
            If myNode.Name = "add" Then
                If myNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If myNode.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If myNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    TopLeftColor.Color = ColorDesdeNombre(myNode.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If myNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(myNode.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rewrites only entries that already exist in ElriVo.xml, without creating missing keys. The
    ''' file is saved on every close.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Uses the same path rule and node walk as Configuraciones, so both always address the
        ' same file and entries.
        Dim executable As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim ruta As String = executable.Location()
        Dim pathOnly As String = ruta
        pathOnly = System.IO.Path.GetDirectoryName(ruta)
        Dim fileInfo As New System.IO.FileInfo(pathOnly + "\ElriVo.xml")
        Dim mXMLDoc As New Xml.XmlDocument()
        mXMLDoc.Load(fileInfo.FullName)
        'Nos aseguramos que estamos hablando del xml indicado
        'e iniciamos la busqueda del nodo
        Dim myNode As System.Xml.XmlNode
        For Each myNode In mXMLDoc.Item("configuration").Item("Usuario")
            If myNode.Name = "add" Then
                If myNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Minimized is saved as "0", the same as Normal, so the form never reopens
                    ' minimized.
                    If Me.WindowState = FormWindowState.Maximized Then
                        myNode.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        myNode.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If myNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    myNode.Attributes.GetNamedItem("value").Value = color1
                End If
                If myNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    myNode.Attributes.GetNamedItem("value").Value = color2
                End If
            End If
        Next
        ' Saving happens after the whole walk, so all three entries are written together in a
        ' single save.
        mXMLDoc.Save(fileInfo.FullName)
    End Sub

#End Region

#Region " MIS COSAS "

    ''' <summary>
    ''' Data-access object for the payment-collection-type table, used for listing, detail lookup,
    ''' insert, update and delete.
    ''' </summary>
    Dim datosFormaCobro As New SentFormaCobro.formaCobro
    Dim estado As Integer = 0
    Dim sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' When True, the next call to VerificarDatos reloads ds from the database; it starts True so
    ''' that Load fills the list.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' ds holds the list of record keys used for navigation, and DsMover holds the detail row for
    ''' the key currently shown.
    ''' </summary>
    Dim ds As New DataSet
    Dim DsMover As New DataSet
    Dim codplancuenta As String

    ''' <summary>
    ''' Attached to the form's KeyPress by texto; character 27 is Escape and closes the form.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If keyascii = 27 Then
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Browse mode: navigation, new, modify, delete and report are on, and save and cancel are off.
    ''' DeshabilitarBotones sets the exact opposite for edit mode.
    ''' </summary>
    Private Sub HabilitarBotones()

        Me.cmdNuevo.Enabled = True
        Me.cmdModificar.Enabled = True
        Me.cmdGrabar.Enabled = False
        Me.cmdCancelar.Enabled = False
        Me.cmdEliminar.Enabled = True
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
        Me.cmdPrimero.Enabled = False
        Me.cmdAnterior.Enabled = False
        Me.cmdSiguiente.Enabled = False
        Me.cmdUltimo.Enabled = False
        Me.cmdReporte.Enabled = False

    End Sub

    ''' <summary>
    ''' Reloads the key list only when CargarDatos is set, and clears the flag afterwards so later
    ''' navigation reuses the loaded list. Because ds is replaced by a new DataSet, BindingContext
    ''' gives it a new manager starting at position 0, so a reload shows the first record unless the
    ''' caller moves the position afterwards.
    ''' </summary>
    Public Sub VerificarDatos()
        If CargarDatos = True Then
            ds.Clear()
            ds = datosFormaCobro.DsRecorrerCodigo(EmpCodigo)
            AsignarDataBinds(ds)
            CargarDatos = False
        End If
    End Sub

    ''' <summary>
    ''' Sets captions and tooltips and registers the Escape handler; calling it more than once would
    ''' attach Salir again and Escape would then run Close more than once.
    ''' </summary>
    Public Sub texto()

        Me.Label1.Text = "Código"
        Me.Label2.Text = "Descripción"
        Me.Label3.Text = "Cuenta Contable"
        Me.Label4.Text = ""
        Me.Label5.Text = "Predeterminado"
        Me.CheckBox3.Text = "Cobranzas"
        Me.CheckBox2.Text = "Caja"
        Me.Label8.Text = "Utilizar en los módulos"
        Me.cmdNuevo.Text = "&Nuevo"
        Me.cmdModificar.Text = "&Modificar"
        Me.cmdGrabar.Text = "&Grabar"
        Me.cmdCancelar.Text = "&Cancelar"
        Me.cmdEliminar.Text = "&Eliminar"
        Me.cmdBuscarCodigo.Text = "&Buscar"
        Me.cmdPrimero.Text = "&Primero"
        Me.cmdAnterior.Text = "&Anterior"
        Me.cmdSiguiente.Text = "&Siguiente"
        Me.cmdUltimo.Text = "&Ultimo"

        Tool.SetToolTip(Me.cmdNuevo, "Crea un registro nuevo")
        Tool.SetToolTip(Me.cmdModificar, "Modifica un registro")
        Tool.SetToolTip(Me.cmdGrabar, "Graba los datos introducidos")
        Tool.SetToolTip(Me.cmdCancelar, "Cancela la acción actual")
        Tool.SetToolTip(Me.cmdEliminar, "Elimina un registro")
        Tool.SetToolTip(Me.cmdPrimero, "Se ubica en el primer registro")
        Tool.SetToolTip(Me.cmdAnterior, "Se ubica en el registro anterior al actual")
        Tool.SetToolTip(Me.cmdSiguiente, "Se ubica en el siguiente registro al actual")
        Tool.SetToolTip(Me.cmdUltimo, "Se ubica en el último registro")
        Tool.SetToolTip(Me.cmdBuscarCodigo, "Busca registros")

        AddHandler Me.KeyPress, AddressOf Salir

    End Sub

    ''' <summary>
    ''' TextBox1 (record key), TextBox4 (default flag), TextBox6 (Cobranzas flag) and TextBox7 (Caja
    ''' flag) are hidden value carriers. Tag 0 on the account box means that no account is chosen,
    ''' and that is what Grabar sends when none is picked.
    ''' </summary>
    Public Sub Limpiar()
        Me.TextBox1.Text = ""
        Me.TextBox2.Text = ""
        Me.TextBox3.Text = ""
        Me.TextBox4.Text = ""
        Me.TxtConta1.Text = ""
        Me.TxtConta1.Tag = 0
        Me.TextBox6.Text = ""
        Me.TextBox7.Text = ""
        Me.TextBox1.Visible = False
        Me.TextBox6.Visible = False
        Me.TextBox7.Visible = False
        Me.TextBox4.Visible = False
        Me.TxtConta1.Reset = True
    End Sub

#End Region

#Region " CARGANDO EL FORMULARIO "

    ''' <summary>
    ''' Order matters: controls are cleared and captioned first, Configuraciones then applies the
    ''' saved window state and colors (and throws if the XML file is missing), and VerificarDatos
    ''' finally loads the list and shows the first record in browse mode.
    ''' </summary>
    Private Sub TipoFormaCobro_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        AsignarEventos(Me)
        Limpiar()
        texto()
        Configuraciones()
        HabilitarBotones()
        VerificarDatos()
        Me.cmdNuevo.Focus()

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

    Private Sub cmdBuscarCodigo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscarCodigo.Click
        Buscar()
    End Sub

    Private Sub cmdReporte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReporte.Click
        InformeTipoFormaCobro()
    End Sub

#End Region

#Region " BOTON NUEVO "

    ''' <summary>
    ''' Enters edit mode with empty fields; the unchanged "&amp;Grabar" caption tells Grabar to
    ''' insert.
    ''' </summary>
    Public Sub Nuevo()

        Try
            DeshabilitarBotones()
            Limpiar()
            Me.TextBox2.Focus()

        Catch ex As Exception
            Mensaje("Ha ocurrido un error grave!!")
        End Try

    End Sub

#End Region

#Region " BOTON MODIFICAR "

    ''' <summary>
    ''' Locks the code so an update cannot change it, and switches the save caption to "&amp;Grabar
    ''' Mod.", which is what makes Grabar update instead of insert. The key of the record being
    ''' changed stays in hidden TextBox1.
    ''' </summary>
    Public Sub Modificar()

        Try
            Me.TextBox2.ReadOnly = True
            DeshabilitarBotones()
            Me.cmdGrabar.Text = "&Grabar Mod."

            Me.TextBox3.Focus()

        Catch
            Mensaje("Ha ocurrido un error grave!!")
        Finally
        End Try

    End Sub


#End Region

#Region " BOTON GRABAR "

    ''' <summary>
    ''' Check boxes become 0/1 integers: Caja checked gives pago = 1, and Cobranzas checked gives
    ''' credito = 1. A missing code or description stops the save while keeping edit mode, so the
    ''' user can correct it and press save again.
    ''' </summary>
    Public Sub Grabar()
        Dim pago As Integer
        If Me.CheckBox2.Checked = True Then
            pago = 1
        Else
            pago = 0
        End If
        Dim credito As Integer
        If Me.CheckBox3.Checked = True Then
            credito = 1
        Else
            credito = 0
        End If

        If Me.TextBox2.Text.Length = 0 Then
            Mensaje("Ingrese un Código") : Me.TextBox2.Focus() : Exit Sub
        End If
        If Me.TextBox3.Text.Length = 0 Then
            Mensaje("Ingrese una Descripción") : Me.TextBox3.Focus() : Exit Sub
        End If
        ' The Si/No radio pair is turned into the 0/1 text sent as the default flag; for example,
        ' Si checked sends "1".
        If Me.Si.Checked = True Then
            Me.TextBox4.Text = 1
        Else
            Me.TextBox4.Text = 0
        End If

        ' The caption chooses the operation. Insert counts as successful on any nonzero return,
        ' and update on a True result; the account sent is TxtConta1.Tag, which is 0 when no
        ' account is chosen.
        If Me.cmdGrabar.Text = "&Grabar" Then
            If datosFormaCobro.Insertar(TextBox2.Text, TextBox3.Text, Me.TxtConta1.Tag, Me.TextBox4.Text, credito, pago, UsuCodigo, EmpCodigo) <> 0 Then
                Mensaje("Registro guardado correctamente")
            Else
                Mensaje("Registro no se ha guardado")
            End If
        End If
        If Me.cmdGrabar.Text = "&Grabar Mod." Then
            If datosFormaCobro.Modificar(Me.TextBox1.Text, UsuCodigo, EmpCodigo, Me.TextBox2.Text, Me.TextBox3.Text, Me.TxtConta1.Tag, Me.TextBox4.Text, credito, pago) Then
                Mensaje("Registro Modificado")
            Else
                Mensaje("Registro No se Modifico")
            End If
        End If
        ' Returns to browse mode whether the save worked or not, and flags the list for reload so
        ' that later navigation sees the change.
        Me.TextBox2.ReadOnly = False
        HabilitarBotones()
        Me.cmdNuevo.Focus()
        CargarDatos = True
        ' After an update only the caption is reset, and the reload waits for the next navigation.
        ' After an insert the list is reloaded at once and the view jumps to its last row.
        If Me.cmdGrabar.Text = "&Grabar Mod." Then
            Me.cmdGrabar.Text = "&Grabar"
        Else
            Limpiar()
            VerificarDatos()
            Me.BindingContext.Item(ds, "Table").Position() = Me.BindingContext.Item(ds, "Table").Count - 1
            AsignarDataBinds(ds)
        End If
    End Sub


#End Region

#Region " BOTON CANCELAR "

    ''' <summary>
    ''' Leaves edit mode without saving. In modify mode only the caption is restored, and the edited
    ''' fields keep what was typed until a navigation reloads the list, because CargarDatos is set.
    ''' In new mode the fields are cleared and the list is reloaded, so the first record is shown.
    ''' </summary>
    Private Sub Cancelar()

        Me.TextBox2.ReadOnly = False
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

#End Region

#Region " BOTON ELIMINAR "

    ''' <summary>
    ''' Needs a non-empty code on screen and a Yes answer in the confirmation dialog. The delete
    ''' uses the hidden key in TextBox1, not the visible code; on success the list is reloaded and
    ''' shows the first record.
    ''' </summary>
    Public Sub Eliminar()
        If Val(Me.TextBox2.Text.Trim.Length) <> 0 Then
            Dim frm As New frmMensaje
            frm.lblMensaje.Text = "Esta seguro de eliminar " + Me.TextBox3.Text + "?"
            frm.ShowDialog()
            If Windows.Forms.DialogResult.Yes = frm.DialogResult Then

                If datosFormaCobro.Eliminar(TextBox1.Text, UsuCodigo, EmpCodigo) = True Then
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

#End Region

#Region " BOTON PRIMERO "

    ''' <summary>
    ''' Each navigation first makes sure the list is loaded, then moves the ds position and copies
    ''' the detail of the key at that position into the controls.
    ''' </summary>
    Public Sub Primero()

        VerificarDatos()
        Me.BindingContext.Item(ds, "Table").Position() = 0
        AsignarDataBinds(ds)

    End Sub

#End Region

#Region " BOTON ANTERIOR "

    Public Sub Anterior()

        VerificarDatos()
        ' A CurrencyManager clamps Position to the range 0 to Count - 1, so moving back from the
        ' first row stays on the first row.
        Me.BindingContext.Item(ds, "Table").Position() -= 1
        AsignarDataBinds(ds)

    End Sub

#End Region

#Region " BOTON SIGUIENTE "

    Public Sub Siguiente()

        VerificarDatos()
        ' Likewise, moving forward from the last row stays on the last row.
        Me.BindingContext.Item(ds, "Table").Position() += 1
        AsignarDataBinds(ds)

    End Sub

#End Region

#Region " BOTON ULTIMO "

    Public Sub Ultimo()

        VerificarDatos()
        ' On an empty list Count - 1 is -1, which the manager handles as having no current row.
        Me.BindingContext.Item(ds, "Table").Position() = Me.BindingContext.Item(ds, "Table").Count - 1
        AsignarDataBinds(ds)

    End Sub

#End Region

#Region " BOTON BUSCAR_CODIGO "

    ''' <summary>
    ''' Opens the shared lookup over the payment-collection-type table by description, key and code
    ''' columns. A nonzero Campo_clave_tablas means that a record was picked, and its detail is
    ''' loaded by key without moving the ds position.
    ''' </summary>
    Private Sub Buscar()
        MdBuscador.Buscar_Tabla("TIPOFORMACOBRO", "DESFORCOBRO", "CODFORCOBRO", "NUMFORCOBRO", "Buscar Forma de Cobro", "", "", "", "", "", "", "", "", "", "", "", "")
        If MdBuscador.Campo_clave_tablas <> 0 Then
            Me.TextBox1.Text = MdBuscador.Campo_clave_tablas
            AsignarDataBindsBuscar(MdBuscador.Campo_clave_tablas)
        End If
    End Sub

#End Region

#Region " BUSCAR TIPO DE DOCUMENTO X CODIGO "

    Dim temp_Cuenta As String
    Dim codigo_contable As String

    ''' <summary>
    ''' Opens the account picker limited to postable accounts of the company. On OK it keeps the
    ''' account key and number in fields and shows the number in TxtConta1; TxtConta1.Tag, which
    ''' Grabar sends, is left unchanged here.
    ''' </summary>
    Public Sub BuscarCodigo_Cuenta()

        Dim frmBuscarCuenta As New BuscarCuenta
        Dim funcionCuenta As New Funcion.Funcion
        frmBuscarCuenta.Text = "BuscarCodigo cuenta contable"
        frmBuscarCuenta.CargarConoSinAsentables("  and asentable = 1")
        frmBuscarCuenta.Cargar_Datos(funcionCuenta.BuscarCuenta(EmpCodigo, 1, "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "SUBCUENTA", "PLANCUENTAS", "CODEMPRESA"))
        frmBuscarCuenta.ShowDialog()

        Dim resultado As parametros
        If frmBuscarCuenta.DialogResult = Windows.Forms.DialogResult.OK Then
            resultado = frmBuscarCuenta.ResultadoBusqueda()
            temp_Cuenta = Val(resultado.CodBuscarCuenta)
            codigo_contable = resultado.NumBuscarCuenta
            Me.TxtConta1.SetText(resultado.NumBuscarCuenta)
        End If
        frmBuscarCuenta.Dispose()

    End Sub

#End Region

#Region " ASIGNAR DATABINDS "

    ''' <summary>
    ''' Binding TextBox1 to ds picks up the key at the current navigation position; that key then
    ''' fetches DsMover with the record's full detail. Adding each binding copies the row value into
    ''' the control, and clearing every binding right away keeps those values as plain text, so user
    ''' edits never write back into either dataset.
    ''' </summary>
    Private Sub AsignarDataBinds(ByVal ds As DataSet)
        Me.TextBox1.DataBindings.Clear()
        Me.TextBox2.DataBindings.Clear()
        Me.TextBox3.DataBindings.Clear()
        Me.TxtConta1.DataBindings.Clear()
        Me.TextBox4.DataBindings.Clear()
        Me.TextBox6.DataBindings.Clear()
        Me.TextBox7.DataBindings.Clear()
        Me.Label4.DataBindings.Clear()

        Me.TextBox1.DataBindings.Add(New Binding("Text", ds, "Table.CODFORCOBRO"))
        DsMover.Dispose()
        DsMover.Clear()
        ' Val of the key text gives 0 when it is empty, for example when the list is empty.
        DsMover = datosFormaCobro.DsRecorrerDescripcion(Val(Me.TextBox1.Text), EmpCodigo)
        Me.TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMFORCOBRO"))
        Me.TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.DESFORCOBRO"))
        Me.TxtConta1.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMPLANCUENTA"))
        Me.TxtConta1.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODPLANCUENTA"))
        Me.Label4.DataBindings.Add(New Binding("Text", DsMover, "Table.DESPLANCUENTA"))
        Me.TextBox4.DataBindings.Add(New Binding("Text", DsMover, "Table.PRIORIDAD"))
        Me.TextBox6.DataBindings.Add(New Binding("Text", DsMover, "Table.COBRANZAS"))
        Me.TextBox7.DataBindings.Add(New Binding("Text", DsMover, "Table.CAJA"))
        Me.TextBox1.DataBindings.Clear()
        Me.TextBox2.DataBindings.Clear()
        Me.TextBox3.DataBindings.Clear()
        Me.TxtConta1.DataBindings.Clear()
        Me.TextBox4.DataBindings.Clear()
        Me.TextBox6.DataBindings.Clear()
        Me.TextBox7.DataBindings.Clear()
        Me.Label4.DataBindings.Clear()

        ' The hidden flags are mirrored into the controls: "1" checks the box, and any other
        ' value, including empty, unchecks it.
        If Val(Me.TextBox6.Text.Trim) = 1 Then
            Me.CheckBox3.Checked = True
        Else
            Me.CheckBox3.Checked = False
        End If
        If Val(Me.TextBox7.Text.Trim) = 1 Then
            Me.CheckBox2.Checked = True
        Else
            Me.CheckBox2.Checked = False
        End If

        ' Any value other than 1 selects No, so an empty or missing flag reads as not default.
        If Val(Me.TextBox4.Text.Trim) = 1 Then
            Me.Si.Checked = True
        Else
            Me.No.Checked = True
        End If
        ' A zero account number resets the account box to its empty state; otherwise the number is
        ' passed to SetText again so the control applies its own formatting.
        If Val(Me.TxtConta1.Cuenta) = 0 Then
            Me.TxtConta1.Reset = True
        Else
            Me.TxtConta1.SetText(Me.TxtConta1.Text)
        End If

        Me.TxtConta1.DataBindings.Clear()

    End Sub

    ''' <summary>
    ''' Same copy-then-unbind pattern as AsignarDataBinds, but the detail is fetched for a key from
    ''' the search instead of from the ds position, and TextBox1 is set by the caller. The Si/No
    ''' pair is not set here; it follows TextBox4 through TextBox4_TextChanged.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro_busqueda As Long)

        Me.TextBox1.DataBindings.Clear()
        Me.TextBox2.DataBindings.Clear()
        Me.TextBox3.DataBindings.Clear()
        Me.TxtConta1.DataBindings.Clear()
        Me.TextBox4.DataBindings.Clear()
        Me.TextBox6.DataBindings.Clear()
        Me.TextBox7.DataBindings.Clear()
        Me.Label4.DataBindings.Clear()

        Me.DsMover.Dispose()
        Me.DsMover.Clear()
        Me.DsMover = datosFormaCobro.DsRecorrerDescripcion(Val(parametro_busqueda), EmpCodigo)

        Me.TextBox2.DataBindings.Add(New Binding("Text", Me.DsMover, "Table.NUMFORCOBRO"))
        Me.TextBox3.DataBindings.Add(New Binding("Text", Me.DsMover, "Table.DESFORCOBRO"))
        Me.TxtConta1.DataBindings.Add(New Binding("Text", Me.DsMover, "Table.NUMPLANCUENTA"))
        Me.TxtConta1.DataBindings.Add(New Binding("Tag", Me.DsMover, "Table.CODPLANCUENTA"))
        Me.Label4.DataBindings.Add(New Binding("Text", Me.DsMover, "Table.DESPLANCUENTA"))
        Me.TextBox4.DataBindings.Add(New Binding("Text", Me.DsMover, "Table.PRIORIDAD"))
        Me.TextBox6.DataBindings.Add(New Binding("Text", Me.DsMover, "Table.COBRANZAS"))
        Me.TextBox7.DataBindings.Add(New Binding("Text", Me.DsMover, "Table.CAJA"))
        Me.TextBox1.DataBindings.Clear()
        Me.TextBox2.DataBindings.Clear()
        Me.TextBox3.DataBindings.Clear()
        Me.TxtConta1.DataBindings.Clear()
        Me.TextBox4.DataBindings.Clear()
        Me.TextBox6.DataBindings.Clear()
        Me.TextBox7.DataBindings.Clear()
        Me.Label4.DataBindings.Clear()

        If Val(Me.TextBox6.Text.Trim) = 1 Then
            Me.CheckBox3.Checked = True
        Else
            Me.CheckBox3.Checked = False
        End If
        If Val(Me.TextBox7.Text.Trim) = 1 Then
            Me.CheckBox2.Checked = True
        Else
            Me.CheckBox2.Checked = False
        End If
        If Val(Me.TxtConta1.Cuenta) = 0 Then
            Me.TxtConta1.Reset = True
        Else
            Me.TxtConta1.SetText(Me.TxtConta1.Text)
        End If
        Me.TxtConta1.DataBindings.Clear()

    End Sub

#End Region

#Region " ENTER "

    ''' <summary>
    ''' Up and Down arrows move focus in a loop over the code, description and account fields.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown

        Select Case e.KeyCode
            Case Keys.Up
                Me.TxtConta1.Focus()
            Case Keys.Down
                Me.TextBox3.Focus()
        End Select

    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown

        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox2.Focus()
            Case Keys.Down
                Me.TxtConta1.Focus()
        End Select

    End Sub

    Private Sub TxtConta1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConta1.KeyDown

        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox3.Focus()
            Case Keys.Down
                Me.TextBox2.Focus()
        End Select

    End Sub

    ''' <summary>
    ''' Enter moves on to the description; every other key reaches the box unchanged.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress

        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Me.TextBox3.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress

        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Me.TxtConta1.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Only characters found in StringCadena are accepted; any other key is swallowed. Enter moves
    ''' to the No option, and character 42, the asterisk, opens the postable-account lookup and is
    ''' never typed into the box.
    ''' </summary>
    Private Sub TxtConta1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta1.KeyPress

        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.No.Focus()
            End If
            If KeyAscii = 42 Then
                'Esto de aki es para buscar cuentas contables
                MdBuscador.Buscar_Tabla("PLANCUENTAS", "DESPLANCUENTA", "CODPLANCUENTA", "CONVERT(VARCHAR(25),NUMPLANCUENTA)", "Buscar Cuenta", "ASENTABLE = 1 AND CODEMPRESA =", "", "", "", "", "", "", "", "", "", "", "")

                ' A picked account fills the key into Tag, which Grabar sends, the number into the
                ' box and its description into Label4.
                If MdBuscador.Campo_clave_tablas <> 0 Then
                    Me.TxtConta1.Tag = MdBuscador.Campo_clave_tablas
                    Me.TxtConta1.SetText(MdBuscador.Campo_numero_tablas)
                    Me.Label4.Text = MdBuscador.Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Enter goes to save while in edit mode and to new while browsing; both radio buttons behave
    ''' the same way.
    ''' </summary>
    Private Sub Si_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Si.KeyPress

        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then

            KeyAscii = 0

        Else

            If KeyAscii = 13 Then

                If cmdGrabar.Enabled Then

                    Call cmdGrabar.Focus()

                Else

                    cmdNuevo.Focus()

                End If

            End If

        End If

        If KeyAscii = 0 Then

            e.Handled = True

        End If

    End Sub

    Private Sub no_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles No.KeyPress

        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then

            KeyAscii = 0

        Else

            If KeyAscii = 13 Then

                If cmdGrabar.Enabled Then

                    Call cmdGrabar.Focus()

                Else

                    cmdNuevo.Focus()

                End If

            End If

        End If

        If KeyAscii = 0 Then

            e.Handled = True

        End If

    End Sub

#End Region

    ''' <summary>
    ''' Passes the save button, the code and description boxes and the table and column names to the
    ''' shared validator, and shows whatever message it returns.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(sentFuncion.crear_validated_codigo(Me.cmdGrabar, Me.TextBox2, Me.TextBox3, "CODFORCOBRO", "TIPOFORMACOBRO", "NUMFORCOBRO", EmpCodigo))
    End Sub

    ''' <summary>
    ''' A nonempty account number is looked up among the company's postable accounts; the extra
    ''' filter is joined onto the company value. A nonzero key counts as found and becomes Tag, with
    ''' its description shown in Label4. An unknown number clears the box and returns focus to it,
    ''' and a "0" account sets Tag to 0, meaning no account.
    ''' </summary>
    Private Sub TxtConta1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta1.Validated
        If Me.TxtConta1.Cuenta <> "0" Then
            Dim dato As Long
            dato = funcion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", Me.TxtConta1.Cuenta, EmpCodigo & "  and asentable = 1")
            If dato Then
                Me.TxtConta1.Tag = dato
                Me.Label4.Text = funcion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", dato.ToString, EmpCodigo)
            Else
                Mensaje("La cuenta contable no existe")
                Me.Label4.Text = ""
                Me.TxtConta1.Cuenta = "0"
                Me.TxtConta1.Text = ""
                Me.TxtConta1.Mask = Me.TxtConta1.Mask
                Me.TxtConta1.Focus()


            End If
        Else
            TxtConta1.Tag = 0
        End If
    End Sub

    ''' <summary>
    ''' Si_CheckedChanged and TextBox4_TextChanged keep the radio pair and TextBox4 in step both
    ''' ways. Checking Si writes "1", whose TextChanged sets Si.Checked to True, which is already
    ''' set, so the loop stops there.
    ''' </summary>
    Private Sub Si_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Si.CheckedChanged
        If Si.Checked = True Then
            TextBox4.Text = 1
        Else
            TextBox4.Text = 0
        End If
    End Sub

    ''' <summary>
    ''' Empty text gives Val 0 and selects No; values other than 0 and 1 leave the radio pair as it
    ''' was.
    ''' </summary>
    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged
        If Val(TextBox4.Text) = 0 Then
            No.Checked = True
        End If
        If Val(TextBox4.Text) = 1 Then
            Si.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Keeps the Cobranzas check box in step with its hidden flag whenever the flag text changes,
    ''' including when a binding copies it in.
    ''' </summary>
    Private Sub TextBox6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged
        Try
            If Val(TextBox6.Text) = 1 Then
                CheckBox3.Checked = True
            Else
                CheckBox3.Checked = False
            End If
        Catch
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Does the same for the Caja check box and its flag.
    ''' </summary>
    Private Sub TextBox7_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox7.TextChanged
        Try
            If Val(TextBox7.Text) = 1 Then
                CheckBox2.Checked = True
            Else
                CheckBox2.Checked = False
            End If
        Catch
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Builds the report from informe.InfTipoFormaCobro and opens it maximized in a new viewer
    ''' without the group tree. The viewer is shown modelessly, so this form stays usable, and each
    ''' call replaces the shared Ver and reporte references.
    ''' </summary>
    Public Sub InformeTipoFormaCobro()

        Ver = New VerInformes
        reporte = New Reportes.infTipoFormaCobro
        reporte.SetDataSource(informe.InfTipoFormaCobro)
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()

    End Sub


End Class
End Namespace
