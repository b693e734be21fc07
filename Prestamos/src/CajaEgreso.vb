' Maintains cash-out records for a cash box in a Windows form. A two-color diagonal gradient is
' drawn behind the form, and per-form settings are kept in ElriVo.xml beside the assembly. Those
' settings are the two colors and the two startup checkboxes, restored by Configuraciones and
' written back by _Closing. On load, Texto builds the tables and captions; then CheckBox1 starts a
' new record, CheckBox2 jumps to the last one, or VerificarDatos loads the code list. Nuevo and
' Modificar switch the buttons into edit mode through DeshabilitarBotones, and HabilitarBotones
' restores browse mode. Currency setup runs MonedaPredeterminada, then MonedaCotizacion, then
' DecimalMoneda.
Imports System.Data.SqlClient
Imports vb = Microsoft.VisualBasic
Imports Prestamos.SentMonedas
Imports LaMarvin.Windows.Forms
Imports Prestamos.Reportes
Imports Prestamos.SentCaja

Namespace Prestamos
Partial Public Class CajaEgreso
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both color pickers share this handler. Refresh repaints through OnPaintBackground with the
    ''' new colors, and the color names are kept in Color1 and Color2 so that _Closing can store
    ''' them.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' The whole client area gets a gradient from the top-left color to the bottom-right color.
    ''' LinearGradientBrush throws on a zero-width or zero-height rectangle, as when the form is
    ''' minimized; the empty Catch swallows that so painting never raises. In that case
    ''' gradientBrush stays Nothing, which is why Finally checks it before Dispose.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim gradientBrush As Drawing.Brush
        Try
            gradientBrush = New Drawing2D.LinearGradientBrush(ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(gradientBrush, ClientRectangle)
        Catch
        Finally
            If Not gradientBrush Is Nothing Then gradientBrush.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The gradient is stretched over ClientRectangle, so any size change invalidates every pixel;
    ''' a full Refresh keeps the gradient continuous instead of painting only newly exposed strips.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Refresh()
    End Sub

    ''' <summary>
    ''' Reads the "add" entries under configuration/Usuario and applies those whose key is this
    ''' form's Name plus a suffix. For a form named CajaEgreso, the key "CajaEgresoColor1" sets the
    ''' top-left color. Each matching entry must carry both key and value attributes, because
    ''' GetNamedItem is dereferenced directly.
    ''' </summary>
    Private Sub Configuraciones()
        Dim Assembly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
        Dim Archivo As IO.FileInfo
        Dim Nodo As Xml.XmlNode
        Dim file As String = Assembly.Location
        Dim path As String = file
        path = IO.Path.GetDirectoryName(file)
        Archivo = New IO.FileInfo(path & "\" & "ElriVo.xml")
        Dim Doc As Xml.XmlDocument = New Xml.XmlDocument
        Doc.Load(Archivo.FullName)
        ' Iterates the child nodes of the Usuario element; the Name = "add" test skips any other
        ' node kinds, such as comments.
        For Each Nodo In Doc.Item("configuration").Item("Usuario")
            If Nodo.Name = "add" Then
                If Nodo.Attributes.GetNamedItem("key").Value = Name.ToString & "Color1" Then TopLeftColor.Color = Color.FromName(Nodo.Attributes.GetNamedItem("value").Value.ToString)
                If Nodo.Attributes.GetNamedItem("key").Value = Name.ToString & "Color2" Then BottomRightColor.Color = Color.FromName(Nodo.Attributes.GetNamedItem("value").Value.ToString)
                ' Val("1") gives 1, which converts to True, and Val("0") gives False; these are
                ' the same "1"/"0" strings _Closing writes.
                If Nodo.Attributes.GetNamedItem("key").Value = Name.ToString & "Ultimo" Then CheckBox2.Checked = Val(Nodo.Attributes.GetNamedItem("value").Value)
                If Nodo.Attributes.GetNamedItem("key").Value = Name.ToString & "Nuevo" Then CheckBox1.Checked = Val(Nodo.Attributes.GetNamedItem("value").Value)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirrors Configuraciones: it reloads the same file and overwrites the value attribute only
    ''' for keys that already exist. No entry is ever added, so a setting whose key is absent from
    ''' the file is not kept between sessions.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim Assembly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
        Dim Archivo As IO.FileInfo
        Dim Nodo As Xml.XmlNode
        Dim file As String = Assembly.Location
        Dim path As String = file
        path = IO.Path.GetDirectoryName(file)
        Archivo = New IO.FileInfo(path & "\" & "ElriVo.xml")
        Dim Doc As Xml.XmlDocument = New Xml.XmlDocument
        Doc.Load(Archivo.FullName)
        For Each Nodo In Doc.Item("configuration").Item("Usuario")
            If Nodo.Name = "add" Then
                If Nodo.Attributes.GetNamedItem("key").Value = Name.ToString & "Color1" Then Nodo.Attributes.GetNamedItem("value").Value = Color1
                If Nodo.Attributes.GetNamedItem("key").Value = Name.ToString & "Color2" Then Nodo.Attributes.GetNamedItem("value").Value = Color2
                If Nodo.Attributes.GetNamedItem("key").Value = Name.ToString & "Ultimo" Then
                    ' Checkbox states are stored as "1"/"0" so that Val in Configuraciones reads
                    ' them back as booleans.
                    If CheckBox2.Checked = True Then Nodo.Attributes.GetNamedItem("value").Value = "1" Else Nodo.Attributes.GetNamedItem("value").Value = "0"
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = Name.ToString & "Nuevo" Then
                    If CheckBox1.Checked = True Then Nodo.Attributes.GetNamedItem("value").Value = "1" Else Nodo.Attributes.GetNamedItem("value").Value = "0"
                End If
            End If
        Next
        ' The whole document is rewritten on every close, whether or not any value changed.
        Doc.Save(Archivo.FullName)
    End Sub

    ''' <summary>
    ''' Attached to KeyPress by Texto. Character code 27 is Escape. While an edit is in progress,
    ''' shown by Cancelar being enabled, Escape cancels the edit; otherwise it closes the form.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim k As Short = Asc(e.KeyChar)
        If (k = 27) Then
            If cmdCancelar.Enabled = True Then
                Cancelar()
            Else
                Me.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Browse mode: every navigation and record button is enabled except Grabar and Cancelar;
    ''' cmdImprimir is not changed here.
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
    ''' Edit mode is the inverse of HabilitarBotones, so only Grabar and Cancelar are usable. Salir
    ''' uses cmdCancelar.Enabled to tell the two modes apart.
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
        cmdImprimir.Enabled = False
    End Sub

    ''' <summary>
    ''' CargarDatos acts as a one-shot flag. The code list is re-queried for the current cash box,
    ''' collector, user level and company only while it is set. Clearing it afterwards stops
    ''' repeated calls from querying again.
    ''' </summary>
    Private Sub VerificarDatos()
        If CargarDatos = True Then
            ' The old table's rows are cleared before the new table replaces it; dtCodigo must
            ' already exist, which Texto guarantees.
            dtCodigo.Rows.Clear()
            ' AsignarDataBinds runs next because the bindings must point at the newly returned
            ' table.
            dtCodigo = sentCajaEgreso.DsRecorrerCodigo(NumCaja, CodCobrador, UsuNivel, EmpCodigo)
            AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub

    ''' <summary>
    ''' Tags hold keys and are reset to 0 rather than left empty, so that checks such as
    ''' Val(TextBox4.Tag) &lt;&gt; 0 in Modificar read a blank record as having no link. The cheque
    ''' table is emptied as well; Modificar uses its row count.
    ''' </summary>
    Private Sub Limpiar()
        TextBox1.Tag = 0
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox3.Tag = 0
        TextBox4.Text = ""
        TextBox4.Tag = 0
        TextBox5.Text = ""
        TextBox6.Text = ""
        TextBox7.Text = ""
        TextBox7.Tag = 0
        TextBox8.Tag = 0
        TextBox8.Text = ""
        Label4.Text = ""
        Label7.Text = ""
        Label9.Text = ""
        Label11.Text = ""
        Label34.Text = ""
        Label24.Text = ""
        Label25.Text = ""
        Label28.Text = ""
        Label26.Text = ""
        Label30.Text = ""
        Label43.Text = ""
        Label45.Text = ""
        Label47.Text = ""
        Label49.Text = ""
        Fecha1.ResetText()
        Fecha2.ResetText()
        TxtMoneda1.Text = ""
        TxtMoneda2.Text = ""
        TxtMoneda3.Text = ""
        TxtMoneda4.Text = ""
        TxtMoneda5.Text = ""
        TxtMoneda6.Text = ""
        dtCheque.Rows.Clear()
        Panel1.Visible = False
        Panel2.Visible = True
        TextBox10.Text = ""
        TextBox9.Text = ""
        TextBox11.Text = ""
        Fecha3.ResetText()
        TxtMoneda7.Text = ""
        Label40.Text = ""
    End Sub

    ''' <summary>
    ''' Must run first in _Load because it creates dtCodigo and dtDescripcion, which VerificarDatos
    ''' clears and reloads. The "&amp;" in button captions makes the following letter an Alt-key
    ''' shortcut.
    ''' </summary>
    Private Sub Texto()
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        Label1.Text = "Número"
        Label2.Text = "Concepto*"
        Label3.Text = "Fecha Movimiento"
        Label5.Text = "Fecha Proceso"
        Label6.Text = "Asociación*"
        Label8.Text = "Préstamo*"
        Label10.Text = "Moneda"
        Label12.Text = "Cotización"
        Label31.Text = "Gastos Administrativos"
        Label13.Text = "Total"
        Label14.Text = "Observación"
        Label32.Text = "Nro. Orden*"
        Label33.Text = "Forma de Egreso*"
        Label35.Text = "Banco*"
        Label36.Text = "Cheque Nº*"
        Label38.Text = "Librador"
        Label39.Text = "Vencimiento"
        Label37.Text = "Importe"
        Label21.Text = "Socio"
        Label22.Text = "Capital"
        Label23.Text = "Interés"
        Label27.Text = "Plazo p/ Vencimiento"
        Label29.Text = "Primer Venc."
        Label41.Text = "mes/es"
        Label42.Text = "Cuotas"
        Label15.Text = "Sucursal"
        Label16.Text = "Caja"
        Label17.Text = "Cajero"
        CheckBox1.Text = "Nuevo"
        CheckBox2.Text = "Último"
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
        cmdCheques.Text = "&Cheques"

        Label1.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TextBox1.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TextBox1.ForeColor = Color.IndianRed
        Label15.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Label16.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Label17.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Label18.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Label18.ForeColor = Color.IndianRed
        Label19.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Label19.ForeColor = Color.IndianRed
        Label20.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Label20.ForeColor = Color.IndianRed
        Label13.Font = New Font("Microsoft Sans Serif", 14, FontStyle.Bold)
        TxtMoneda3.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Label13.ForeColor = Color.IndianRed
        TxtMoneda3.ForeColor = Color.IndianRed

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

        ' TxtMoneda6 is hidden but still receives its decimal count in DecimalMoneda.
        TxtMoneda6.Visible = False
        Panel2.Visible = True

        ' The handler is attached here instead of with a Handles clause, so each call to Texto
        ' adds another subscription. Calling it twice would make Escape run Salir twice.
        AddHandler Me.KeyPress, AddressOf Salir

    End Sub

    ''' <summary>
    ''' Takes the first row returned for the company's default currency. It puts the code in
    ''' TextBox5.Tag, the number in TextBox5.Text and the description in Label11, then loads the
    ''' rate. If no row exists, Rows(0) throws, the Catch swallows it, and TextBox5 stays empty, so
    ''' the Finally message appears. That test relies on Limpiar having cleared TextBox5 beforehand
    ''' in Nuevo.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Try
            Dim dtMoneda As New DataTable
            dtMoneda = funcion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD").Tables("Table")
            TextBox5.Tag = dtMoneda.Rows(0).Item("CODMONEDA")
            TextBox5.Text = dtMoneda.Rows(0).Item("NUMMONEDA")
            Label11.Text = dtMoneda.Rows(0).Item("DESMONEDA")
            MonedaCotizacion()
        Catch
        Finally
            If TextBox5.Text = "" Then Mensaje("No existe una moneda predeterminada, por favor ingrese una", WinPopup1)
        End Try
    End Sub

    ''' <summary>
    ''' DecimalMoneda runs first so the amount boxes have the right number of decimals before the
    ''' rates arrive. Binding Text to "Table.Cotizacion1Venta" pulls the first row's values into the
    ''' boxes. The bound text is passed to TextoSQL, and then the bindings are removed so later
    ''' typing is not tied to the dataset.
    ''' </summary>
    Private Sub MonedaCotizacion()
        Try
            DecimalMoneda()
            Dim ds As New DataSet
            ds = funcion.Moneda_Cotizacion(EmpCodigo, TextBox5.Tag, Fecha1.FechaCadena)
            TxtMoneda1.DataBindings.Clear()
            TxtMoneda2.DataBindings.Clear()
            TxtMoneda1.DataBindings.Add(New Binding("Text", ds, "Table.Cotizacion1Venta"))
            TxtMoneda2.DataBindings.Add(New Binding("Text", ds, "Table.Cotizacion2Venta"))
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)
            TxtMoneda1.DataBindings.Clear()
            TxtMoneda2.DataBindings.Clear()
        Catch ex As Exception
            MsgBox("Error" & vbCrLf & ex.Message)
        Finally
            ' OrElse matters here: with an empty Text the numeric comparison is never evaluated,
            ' so "" is not converted to a number. A zero or missing rate for the Fecha1 date
            ' triggers the warning.
            If TxtMoneda1.Text = "" OrElse TxtMoneda1.Text = 0 Then Mensaje("No existe una cotización cargada para la fecha " & Fecha1.FechaCadena & " , por favor ingrese una", WinPopup1)
        End Try
    End Sub

    ''' <summary>
    ''' Only tests whether the DECIMALES value of the selected currency equals "0". If it does, all
    ''' six amount boxes and canDecimales get 0 decimals. Any other result, such as "2" or "4",
    ''' gives CANDECIMALESIMPORTE.
    ''' </summary>
    Public Sub DecimalMoneda()
        If funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", Val(TextBox5.Tag), EmpCodigo) = "0" Then
            TxtMoneda1.TxtMonedaDecimales = 0
            TxtMoneda2.TxtMonedaDecimales = 0
            TxtMoneda3.TxtMonedaDecimales = 0
            TxtMoneda4.TxtMonedaDecimales = 0
            TxtMoneda5.TxtMonedaDecimales = 0
            TxtMoneda6.TxtMonedaDecimales = 0
            canDecimales = 0
        Else
            TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda2.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda3.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda4.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda5.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda6.TxtMonedaDecimales = CANDECIMALESIMPORTE
            canDecimales = CANDECIMALESIMPORTE
        End If
    End Sub

    ''' <summary>
    ''' Texto must come first because it creates the tables. CheckBox1 takes priority over
    ''' CheckBox2, and only when both are clear is the code list loaded through VerificarDatos.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Texto()
        If CheckBox1.Checked = True Then
            Nuevo()
        Else
            If CheckBox2.Checked = True Then
                Ultimo()
            Else
                VerificarDatos()
            End If
        End If
    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
    End Sub

    Private Sub cmdModificar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Modificar()
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Grabar()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Cancelar()
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Eliminar()
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Primero()
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Anterior()
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Siguiente()
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Ultimo()
    End Sub

    Private Sub cmdBuscar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Buscar()
    End Sub

    Private Sub cmdReporte_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReporte.Click

    End Sub

    ''' <summary>
    ''' Enters edit mode, clears the form and proposes the next number as the last stored number
    ''' plus one. Example: "41" gives 42; an empty or non-numeric result gives Val 0, so the first
    ''' record becomes 1. Both dates are set to today, the detail labels are hidden, and the cheque
    ''' entry fields are locked.
    ''' </summary>
    Private Sub Nuevo()
        DeshabilitarBotones()
        Limpiar()
        Dim Numero As String
        Numero = sentCajaEgreso.UltimoNumero(EmpCodigo)
        TextBox1.Text = Val(Numero) + 1

        Fecha1.Text = Today.ToShortDateString
        Fecha2.Text = Today.ToShortDateString


        Label24.Visible = False
        Label25.Visible = False
        Label28.Visible = False
        Label26.Visible = False
        Label30.Visible = False

        Label45.Visible = False
        Label47.Visible = False
        Label49.Visible = False


        Label21.Visible = False
        Label22.Visible = False
        Label23.Visible = False
        Label27.Visible = False
        Label29.Visible = False
        Label41.Visible = False
        Label42.Visible = False
        Label43.Visible = False
        Label44.Visible = False
        Label48.Visible = False
        Label46.Visible = False
        TxtMoneda7.ReadOnly = True
        TextBox11.ReadOnly = True
        Fecha3.ReadOnly = True
        ' The default currency is loaded after Limpiar, so its empty-field check reflects this
        ' lookup and not leftover data.
        MonedaPredeterminada()

        TextBox2.Focus()
    End Sub

    ''' <summary>
    ''' Refuses to edit an egreso that already appears in MOVIASIENTOMOVI; in that case it shows the
    ''' message and returns before edit mode. Otherwise fields are locked according to the linked
    ''' data. A non-zero TextBox4.Tag locks the currency, rate and amount boxes. A zero TextBox3.Tag
    ''' locks TxtMoneda4. Existing cheques lock TextBox8, TextBox2, the total, the currency and the
    ''' rate.
    ''' </summary>
    Private Sub Modificar()
        Dim Egreso As Long = funcion.Validar_Tabla("CODEGRESO", "MOVIASIENTOMOVI", "CODEGRESO", Val(TextBox1.Tag) & "' --", EmpCodigo)
        If Egreso <> 0 Then
            Mensaje("No se permite modificar este Egreso porque ya fue Integrado en Contabilidad", WinPopup1)
            Exit Sub
        End If
        If Val(TextBox4.Tag) <> 0 Then
            TextBox5.ReadOnly = True
            TxtMoneda1.ReadOnly = True
            TxtMoneda3.ReadOnly = True
            TxtMoneda4.ReadOnly = True
        End If
        If Val(TextBox3.Tag) = 0 Then
            TxtMoneda4.ReadOnly = True
        End If
        If dtCheque.Rows.Count > 0 Then
            TextBox8.ReadOnly = True
            TextBox2.ReadOnly = True
            TxtMoneda3.ReadOnly = True
            TextBox5.ReadOnly = True
            TxtMoneda1.ReadOnly = True
        End If
        TxtMoneda7.ReadOnly = True
        TextBox11.ReadOnly = True
        Fecha3.ReadOnly = True
        DeshabilitarBotones()
        ' The changed caption shows that Grabar is now saving a modification of the current
        ' record.
        cmdGrabar.Text = "&Grabar Mod."
        TextBox2.Focus()
    End Sub

End Class
End Namespace
