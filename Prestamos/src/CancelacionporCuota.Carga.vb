' Keeps the settings of a loan-cancellation entry form and its screen state: it paints a
' two-colour gradient background, loads and saves per-form preferences in ElriVo.xml, fills
' captions and tooltips, clears fields, and picks the currency with its decimals and exchange
' rate. On Load it runs Limpiar, AsignarEventos, Texto, Configuraciones and HabilitarBotones, then
' starts on a new record, the last record, or the code list, depending on the two restored check
' boxes. Color1 and Color2 are set when a colour picker changes and are written back on closing.
' The flag CargarDatos lets dtCodigo be fetched once. HabilitarBotones and DeshabilitarBotones
' switch the toolbar between browse mode and edit mode.
Imports System.Data.SqlClient

Namespace Prestamos
Partial Public Class CancelacionporCuota
    Inherits System.Windows.Forms.Form

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged

        ' Repaints at once so OnPaintBackground redraws the gradient with the new corner colour.
        Me.Refresh()

        ' Keeps the colour names in fields because _Closing saves these strings, not the pickers'
        ' colours. Configuraciones reads them back with Color.FromName.
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString

    End Sub
    ''' <summary>
    ''' Replaces the default background fill with a diagonal gradient, from TopLeftColor in the
    ''' top-left corner to BottomRightColor in the bottom-right corner.
    ''' </summary>
    Protected Overloads Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim TheBrush As Brush = Nothing
        ' LinearGradientBrush throws when the client rectangle has zero width or height, as when
        ' the form is minimized. The empty Catch then skips painting for that pass.
        Try
            TheBrush = New Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.TopLeftColor.Color, Me.BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)

            e.Graphics.FillRectangle(TheBrush, Me.ClientRectangle)

        Catch
        Finally

            ' The brush is disposed in Finally, so its GDI+ handle is released even when creating
            ' or filling fails.
            If Not TheBrush Is Nothing Then
                TheBrush.Dispose()
            End If

        End Try
    End Sub
    ''' <summary>
    ''' Refreshes after each resize because the gradient is stretched over the whole client
    ''' rectangle and must be redrawn at the new size.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        MakeStyleDetalle()
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Reads ElriVo.xml from the assembly's folder, under configuration/Usuario. Keys are the form
    ''' name plus an optional suffix. A missing file makes Load throw, and nothing here catches it.
    ''' Keys not found in the file leave the designer defaults.
    ''' </summary>
    Private Sub Configuraciones()

        Dim MiAssembly As System.Reflection.Assembly
        Dim nodo As System.Xml.XmlNode
        Dim Fic As System.IO.FileInfo
        Dim MiDir As String

        ' The XML file is looked for in the folder of this assembly's file, not in the working
        ' directory.
        MiAssembly = System.Reflection.Assembly.GetExecutingAssembly
        MiDir = MiAssembly.Location
        Dim mystring As String
        mystring = MiDir
        mystring = System.IO.Path.GetDirectoryName(MiDir)
        Fic = New System.IO.FileInfo(mystring & "\ElriVo.xml")

        Dim xmldoc As New System.Xml.XmlDocument
        ' Clearing the resolver stops the load from fetching external DTDs or entities.
        xmldoc.XmlResolver = Nothing

        xmldoc.Load(Fic.FullName)

        ' Both the configuration element and its Usuario child must be present. Every setting is
        ' an add element inside Usuario.
        Dim NODORAIZ As System.Xml.XmlNode = xmldoc("configuration")("Usuario")
        ' Any node other than add, such as an XML comment, is skipped. Each add is checked against
        ' all five keys, so the order of entries in the file does not matter.
        For Each nodo In NODORAIZ
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Only the exact text "1" maximizes the form. Any other value, such as "0" or
                    ' "2", gives a normal window.
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
                    Else
                        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    Me.TopLeftColor.Color = System.Drawing.Color.FromName(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    Me.BottomRightColor.Color = System.Drawing.Color.FromName(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Ultimo" Then
                    ' Val turns the text into a number, and the Boolean conversion treats any
                    ' non-zero value as checked. So "1" checks the box and "0" clears it.
                    Me.CheckBox2.Checked = Val(nodo.Attributes.GetNamedItem("value").Value)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Nuevo" Then
                    Me.CheckBox1.Checked = Val(nodo.Attributes.GetNamedItem("value").Value)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Saving only overwrites "add" entries that already exist in ElriVo.xml. A key missing from
    ''' the file is never added, so that setting is silently not persisted. The file is written back
    ''' as a whole.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Repeats the path lookup from Configuraciones, so reading and saving use the same file.
        Dim MiAssembly As System.Reflection.Assembly
        Dim nodo As System.Xml.XmlNode
        Dim Fic As System.IO.FileInfo
        Dim MiDir As String

        MiAssembly = System.Reflection.Assembly.GetExecutingAssembly
        MiDir = MiAssembly.Location
        Dim mystring As String
        mystring = MiDir
        mystring = System.IO.Path.GetDirectoryName(MiDir)
        Fic = New System.IO.FileInfo(mystring & "\ElriVo.xml")

        Dim xmldoc As New System.Xml.XmlDocument
        xmldoc.XmlResolver = Nothing

        xmldoc.Load(Fic.FullName)

        Dim NODORAIZ As System.Xml.XmlNode = xmldoc("configuration")("Usuario")
        For Each nodo In NODORAIZ
            If nodo.Name = "add" Then
                ' Stores the window state as "1" or "0", the same encoding that Configuraciones
                ' reads on the next load.
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = System.Windows.Forms.FormWindowState.Maximized Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    ' Writes the colour name cached by ColorChanged, not a value read from the
                    ' picker at this point.
                    nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color2
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Nuevo" Then
                    If CheckBox1.Checked Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Ultimo" Then
                    If CheckBox2.Checked Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
            End If
        Next

        ' The entire document is saved back to the same path, so entries for other forms are
        ' written back along with it.
        xmldoc.Save(Fic.FullName)
    End Sub
    ''' <summary>
    ''' Attached in Texto through AddHandler, not with a Handles clause. Character code 27 is
    ''' Escape.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim tecla As Short

        tecla = Asc(e.KeyChar)

        If tecla = 27 Then
            ' Escape first hides Panel1 if it is showing. Only a second Escape, with the panel
            ' hidden, closes the form.
            If Panel1.Visible = True Then
                Panel1.Visible = False
            Else
                Me.Close()
            End If
        End If
    End Sub
    Private Sub HabilitarBotones()


        ' Browse mode: new, search and the four navigation buttons are on. Save, cancel, modify
        ' and delete are off.
        cmdNuevo.Enabled = True
        cmdModificar.Enabled = False
        cmdGrabar.Enabled = False
        cmdCancelar.Enabled = False
        cmdEliminar.Enabled = False

        cmdBuscar.Enabled = True

        cmdPrimero.Enabled = True
        cmdAnterior.Enabled = True
        cmdSiguiente.Enabled = True
        cmdUltimo.Enabled = True

    End Sub
    Private Sub DeshabilitarBotones()

        ' Edit mode: only save and cancel stay on, so the user cannot move to another record or
        ' start a search while editing.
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

    End Sub
    Private Sub VerificarDatos()
        ' dtCodigo is filled only while CargarDatos is True. The flag is then cleared, so later
        ' calls keep the table already loaded instead of going back to the database.
        If CargarDatos Then
            dtCodigo.Rows.Clear()
            ' The table returned by the query replaces the earlier object. AsignarDataBinds then
            ' runs against the new table.
            dtCodigo = sentCobro.DsRecorrerCodigoCancel(EmpCodigo)
            AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub
    Private Sub Limpiar()

        ' The Tag of each lookup box holds the selected record's code. Resetting it to 0 together
        ' with the text means no selection is left behind.
        Me.TextBox1.Tag = 0
        TextBox1.Text = ""
        Me.TextBox2.Tag = 0
        TextBox2.Text = ""
        Me.TextBox3.Tag = 0
        TextBox3.Text = ""
        TextBox4.Text = ""
        Me.TextBox5.Tag = 0
        TextBox5.Text = ""
        Me.TextBox6.Tag = 0
        TextBox6.Text = ""

        Me.TextBox7.Tag = 0
        TextBox7.Text = ""
        TextBox8.Text = ""

        TxtMoneda1.Text = ""
        TxtMoneda2.Text = ""
        TxtMoneda3.Text = ""
        TxtMoneda4.Text = ""
        TxtMoneda5.Text = ""
        TxtMoneda6.Text = ""
        TxtMoneda7.Text = ""
        TxtMoneda8.Text = ""
        TxtMoneda9.Text = ""
        TxtMoneda10.Text = ""
        TxtMoneda11.Text = ""
        TxtMoneda12.Text = ""
        TxtMoneda13.Text = ""
        TxtMoneda14.Text = ""
        TxtMoneda15.Text = ""
        TxtMoneda16.Text = ""
        TxtMoneda17.Text = ""
        TxtMoneda18.Text = ""
        TxtMoneda20.Text = ""

        Label4.Text = ""
        Label5.Text = ""
        Label13.Text = ""

        Label16.Text = ""
        Label18.Text = ""

        ' After clearing, the branch box is filled again with the current SucCodigo and its
        ' description, so the branch is never left blank.
        TextBox6.Text = funcion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        Me.TextBox6.Tag = SucCodigo
        Label16.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)

        Fecha1.ResetText()
        Fecha2.ResetText()
        Fecha3.ResetText()
        Fecha4.ResetText()

        ' The liquidation date starts at today's date. This is also the date MonedaCotizacion uses
        ' to look up the rate.
        Fecha1.Text = Today
        Panel1.Visible = False


    End Sub
    Private Sub Texto()

        ' Creates fresh, empty code and description tables. VerificarDatos later replaces dtCodigo
        ' with query results.
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")

        ' In Load this runs before Nuevo, which clears dtDetalle's rows.
        MakeTableDetalle()

        Label15.Text = "Sucursal"
        Label1.Text = "Comprobante*"

        Label2.Text = "Número"
        Label6.Text = "Fecha Liquidación"

        Label3.Text = "Asociación*"
        Label17.Text = "Socio*"
        Label19.Text = "Prestamo*"

        Label12.Text = "Moneda"
        Label14.Text = "Cotización"

        Label7.Text = "Fecha Ultimo Pago"

        Label8.Text = "Amortización"
        Label9.Text = "% Interés Mensual"
        Label10.Text = "Cuota"

        Label20.Text = "Interés"
        Label21.Text = "Total"

        Label22.Text = "Interés Devengado"
        Label23.Text = "Gastos Administrativos"
        Label24.Text = "Descuento"
        Label25.Text = "Total Gastos"

        Label26.Text = "Total (Gastos + Capital)"

        Label11.Text = "Observación"

        Label30.Text = "Fecha Ultima Planilla"

        Label28.Text = "Plazo"
        Label29.Text = "mes/es"

        Label2.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        TextBox2.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        TextBox2.ForeColor = Color.IndianRed

        Label21.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Label25.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Label26.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        cmdCuotas.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)

        cmdGrabar.Text = "&Grabar"
        cmdCuotas.Text = "&Cuotas"
        CheckBox1.Text = "Nuevo"
        CheckBox2.Text = "Ultimo"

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

        ' The Escape handler is added here and nowhere else in this code, so Texto is meant to run
        ' once per form instance.
        AddHandler Me.KeyPress, AddressOf Salir

    End Sub
    Private Sub MonedaPredeterminada()

        Dim dtMoneda As New DataTable
        Try

            dtMoneda = funcion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD").Tables("Table")
            ' Takes row 0 of the highest-priority default currency. If no currency exists, Rows(0)
            ' throws, the empty Catch swallows it, and TextBox5 stays empty.
            Me.TextBox5.Tag = dtMoneda.Rows(0)("CODMONEDA")
            TextBox5.Text = dtMoneda.Rows(0)("NUMMONEDA")

            Label13.Text = dtMoneda.Rows(0)("DESMONEDA")

            MonedaCotizacion()

        Catch


        Finally

            ' Limpiar empties TextBox5, so an empty box here means no default currency could be
            ' loaded. The user is then asked to enter one.
            If TextBox5.Text = "" Then
                Mensaje("No existe una moneda predeterminada, por favor ingrese una", Nothing)
            End If

        End Try

    End Sub
    Public Sub DecimalMoneda()

        ' A currency whose NUMMONEDA is "GS" always gets 0 decimals, whatever its DECIMALES column
        ' says. Other currencies get 0 when DECIMALES is "0", and CANDECIMALESIMPORTE otherwise.
        If funcion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", Val(TextBox5.Tag), EmpCodigo) = "GS" Then
            canDecimales = 0
        Else
            If funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", Val(TextBox5.Tag), EmpCodigo) = "0" Then
                canDecimales = 0
            Else
                canDecimales = CANDECIMALESIMPORTE
            End If
        End If

        ' The chosen decimal count goes to each amount box in this list, which leaves out
        ' TxtMoneda2 and TxtMoneda17.
        TxtMoneda1.TxtMonedaDecimales = canDecimales
        TxtMoneda3.TxtMonedaDecimales = canDecimales
        TxtMoneda4.TxtMonedaDecimales = canDecimales
        TxtMoneda5.TxtMonedaDecimales = canDecimales
        TxtMoneda6.TxtMonedaDecimales = canDecimales
        TxtMoneda7.TxtMonedaDecimales = canDecimales
        TxtMoneda8.TxtMonedaDecimales = canDecimales
        TxtMoneda9.TxtMonedaDecimales = canDecimales
        TxtMoneda10.TxtMonedaDecimales = canDecimales
        TxtMoneda11.TxtMonedaDecimales = canDecimales
        TxtMoneda12.TxtMonedaDecimales = canDecimales
        TxtMoneda13.TxtMonedaDecimales = canDecimales
        TxtMoneda14.TxtMonedaDecimales = canDecimales
        TxtMoneda15.TxtMonedaDecimales = canDecimales
        TxtMoneda16.TxtMonedaDecimales = canDecimales
        TxtMoneda18.TxtMonedaDecimales = canDecimales
        TxtMoneda20.TxtMonedaDecimales = canDecimales
        ' TxtMoneda2 is fixed at four decimals, whatever the currency.
        TxtMoneda2.TxtMonedaDecimales = 4
    End Sub
    Private Sub MonedaCotizacion()

        Try


            ' Decimals are set first, so the rates loaded below are shown at the precision of the
            ' current currency.
            DecimalMoneda()

            Dim dts As New DataSet
            ' Rates are looked up for the currency code held in TextBox5.Tag and the date in
            ' Fecha1.
            dts = funcion.Moneda_Cotizacion(EmpCodigo, CType(TextBox5.Tag, Long), Fecha1.FechaCadena)

            TxtMoneda4.DataBindings.Clear()
            TxtMoneda12.DataBindings.Clear()

            ' Binding to the DataSet copies the first row's rates into the text boxes. The
            ' bindings are then removed right away, so later edits do not write back into dts.
            TxtMoneda4.DataBindings.Add(New Binding("Text", dts, "Table.Cotizacion1Venta"))
            TxtMoneda12.DataBindings.Add(New Binding("Text", dts, "Table.Cotizacion2Venta"))

            TxtMoneda4.DataBindings.Clear()
            TxtMoneda12.DataBindings.Clear()

            ' The copied texts are passed through TextoSQL on each box, after the binding link is
            ' already gone.
            TxtMoneda4.TextoSQL(TxtMoneda4.Text)
            TxtMoneda12.TextoSQL(TxtMoneda12.Text)

        Catch ex As Exception
            MsgBox("Error" & vbCrLf & ex.Message)

        Finally

            ' A rate of 0 for the date is treated as a rate that is missing, and the user is asked
            ' to load one.
            If TxtMoneda4.Text = 0 Then
                Mensaje("No existe una cotización cargada para la fecha " & Fecha1.FechaCadena & " , por favor ingrese una", Nothing)
            End If

        End Try
    End Sub
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Limpiar()

        AsignarEventos(Me)

        Texto()
        ' Configuraciones must run before the check below, because it restores CheckBox1 and
        ' CheckBox2 from the file.
        Configuraciones()
        HabilitarBotones()

        ' If both boxes are checked, starting a new record wins over jumping to the last record.
        ' With neither checked, only the code list is loaded.
        If CheckBox1.Checked Then
            Nuevo()
        ElseIf CheckBox2.Checked Then
            Ultimo()
        Else
            VerificarDatos()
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
    Private Sub Nuevo()

        ' Buttons are switched to edit mode before the fields are cleared, so navigation cannot be
        ' used on a half-cleared form.
        DeshabilitarBotones()
        Limpiar()

        ' These boxes are locked for a new record, so the user cannot type into them.
        TextBox2.ReadOnly = True
        TextBox6.ReadOnly = True
        TextBox5.ReadOnly = True
        Me.TxtMoneda4.ReadOnly = True
        Me.TxtMoneda2.ReadOnly = True
        Me.TxtMoneda3.ReadOnly = True
        Me.TxtMoneda6.ReadOnly = True
        Me.TxtMoneda7.ReadOnly = True
        Me.TxtMoneda10.ReadOnly = True
        Me.TxtMoneda11.ReadOnly = True
        Me.TxtMoneda17.ReadOnly = True

        ' The rows of the detail table are cleared, so a new record starts with no detail lines.
        dtDetalle.Rows.Clear()
        TextBox1.Focus()
    End Sub
    Private Sub Modificar()

        ' Only the number box is locked here. Unlike Nuevo, Modificar does not clear the fields,
        ' so the current record stays on screen for editing.
        TextBox2.ReadOnly = True
        DeshabilitarBotones()

        ' The save button's caption changes to mark that saving applies to a modification. Texto
        ' sets it back to "&Grabar", and Limpiar does not change it.
        cmdGrabar.Text = "&Grabar Mod."
        TextBox1.Focus()

    End Sub

End Class
End Namespace
