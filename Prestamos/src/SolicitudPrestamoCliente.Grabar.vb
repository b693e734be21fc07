' Implements the loan-request form's behaviour: a diagonal gradient background, loading and saving
' of user preferences, browse and edit modes, saving the request, and printing it. Window state,
' the two gradient colors and the Nuevo and Último check boxes are read from ElriVo.xml on load
' and written back to it on closing. The form switches between browse and edit mode by enabling
' opposite sets of buttons. The caption of cmdGrabar ("&Grabar" or "&Grabar Mod.") records whether
' a save is an insert or an update. The CargarDatos flag decides when VerificarDatos reloads the
' code table.
Imports System.Xml
Imports System.IO
Imports System.Reflection
Imports System.Drawing.Drawing2D

Namespace Prestamos
Partial Public Class SolicitudPrestamoCliente
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fires when either gradient color changes. Refresh repaints the background with the new
    ''' gradient. The color names are stored in Color1 and Color2 so that _Closing can write them
    ''' back to the settings file.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        Me.Refresh()

        '-- Guardar la opcion de color
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString

    End Sub

    ''' <summary>
    ''' Paints the whole client area as a top-left to bottom-right gradient instead of a flat color.
    ''' LinearGradientBrush throws when the rectangle has zero width or height, as when the form is
    ''' minimized. The empty Catch then leaves the background unpainted for that pass, and Finally
    ''' still disposes any brush that was created.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim BkBrush As Brush = Nothing
        Try

            ' Creates a diagonal gradient brush between the two selected colors
            BkBrush = New Drawing2D.LinearGradientBrush( _
               ClientRectangle, TopLeftColor.Color, _
               BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)

            ' Fills the background with the described gradient
            e.Graphics.FillRectangle(BkBrush, ClientRectangle)

        Catch
            '-- Ignora los errores
        Finally
            ' Free up the brush resources
            If Not BkBrush Is Nothing Then BkBrush.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The gradient is sized to ClientRectangle, so a resize needs a full repaint or the old
    ''' gradient would be stretched. Any exception from MakeStyleCodeudor during a resize is
    ''' swallowed.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
        Try
            Call MakeStyleCodeudor()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Settings come from ElriVo.xml beside the executing assembly, under configuration/Usuario.
    ''' Every "add" node must have both "key" and "value" attributes. Keys are the form name for
    ''' window state ("1" = maximized), and the form name plus Color1, Color2, Ultimo or Nuevo.
    ''' </summary>
    Private Sub Configuraciones()
        Dim assem As Assembly = Assembly.GetExecutingAssembly
        Dim AssemInfo As New FileInfo(Path.GetDirectoryName(assem.Location) + "\ElriVo.xml")

        ' With no resolver, references to external DTDs or entities are not fetched while the file
        ' loads.
        Dim _doc As New XmlDocument
        _doc.XmlResolver = Nothing
        _doc.Load(AssemInfo.FullName)

        Dim _node As XmlNode
        ' Only "add" children are read, so comments or other elements under Usuario are skipped.
        ' Every node is tested against all five keys, and the last matching node wins if a key
        ' appears twice.
        For Each _node In _doc("configuration")("Usuario")
            If _node.Name = "add" Then

                If _node.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Only the exact string "1" maximizes the form. Any other value, including "0"
                    ' or an empty one, restores Normal.
                    If _node.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If

                '-- Color de pantalla
                '-- Color 1
                If _node.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    TopLeftColor.Color = ColorDesdeNombre(_node.Attributes.GetNamedItem("value").Value.ToString)
                End If

                '-- Color 2
                If _node.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(_node.Attributes.GetNamedItem("value").Value.ToString)
                End If

                If _node.Attributes.GetNamedItem("key").Value = (Me.Name & "Ultimo") Then
                    '-- Ultimo
CheckBox2.Checked = Val(_node.Attributes.GetNamedItem("value").Value)
                End If

                If _node.Attributes.GetNamedItem("key").Value = (Me.Name & "Nuevo") Then
                    '-- Nuevo
CheckBox1.Checked = Val(_node.Attributes.GetNamedItem("value").Value)
                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' Rewrites the settings file from the current form state when the form closes. Values are
    ''' replaced only on "add" nodes whose keys already exist. A key missing from the file is not
    ''' created, so that setting is simply not persisted.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        Dim assem As Assembly = Assembly.GetExecutingAssembly
        Dim AssemInfo As New FileInfo(Path.GetDirectoryName(assem.Location) + "\ElriVo.xml")

        Dim _doc As New XmlDocument
        _doc.XmlResolver = Nothing
        _doc.Load(AssemInfo.FullName)

        Dim _node As XmlNode
        For Each _node In _doc("configuration")("Usuario")
            If _node.Name = "add" Then

                If _node.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Written as "1" or "0", the same encoding that Configuraciones reads back.
                    If Me.WindowState = FormWindowState.Maximized Then
                        _node.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        _node.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If

                '-- Color 1
                If _node.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    _node.Attributes.GetNamedItem("value").Value = Color1
                End If
                '-- Color 2
                If _node.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    _node.Attributes.GetNamedItem("value").Value = Color2
                End If

                '-- Ultimo
                If _node.Attributes.GetNamedItem("key").Value = (Me.Name & "Ultimo") Then
                    If CheckBox2.Checked Then
                        _node.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        _node.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                '-- Nuevo
                If _node.Attributes.GetNamedItem("key").Value = (Me.Name & "Nuevo") Then
                    If CheckBox1.Checked Then
                        _node.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        _node.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
            End If
        Next
        ' Overwrites ElriVo.xml beside the assembly. The directory must be writable, or the
        ' exception surfaces from the Closing handler.
        _doc.Save(AssemInfo.FullName)

    End Sub

    ''' <summary>
    ''' Attached to KeyPress in Texto. Asc of the Escape character is 27, the same value as
    ''' Keys.Escape, so pressing Esc closes the form and so triggers _Closing.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim Tecla As Short = Asc(e.KeyChar)
        If Tecla = System.Windows.Forms.Keys.Escape Then Me.Close()
    End Sub

    ''' <summary>
    ''' Browse mode: navigation, search, new, modify and delete are available, while save and cancel
    ''' are not. DeshabilitarBotones is its exact mirror for edit mode.
    ''' </summary>
    Private Sub HabilitarBotones()
        Me.cmdNuevo.Enabled = True
Me.cmdModificar.Enabled = True
Me.cmdGrabar.Enabled = False
Me.cmdCancelar.Enabled = False
Me.cmdEliminar.Enabled = True
Me.cmdBuscar.Enabled = True
Me.cmdPrimero.Enabled = True
Me.cmdAnterior.Enabled = True
Me.cmdSiguiente.Enabled = True
Me.cmdUltimo.Enabled = True
    End Sub

    Private Sub DeshabilitarBotones()
        Me.cmdNuevo.Enabled = False
Me.cmdModificar.Enabled = False
Me.cmdGrabar.Enabled = True
Me.cmdCancelar.Enabled = True
Me.cmdEliminar.Enabled = False
Me.cmdBuscar.Enabled = False
Me.cmdPrimero.Enabled = False
Me.cmdAnterior.Enabled = False
Me.cmdSiguiente.Enabled = False
Me.cmdUltimo.Enabled = False
    End Sub


    ''' <summary>
    ''' Reloads the request codes only when CargarDatos is set, then clears the flag. Repeated calls
    ''' therefore do nothing until a save or a cancel sets it again.
    ''' </summary>
    Private Sub VerificarDatos()
        If CargarDatos Then
            dtCodigo.Rows.Clear()
            ' The cleared table is replaced by the one returned for the current company, and the
            ' bindings are rebuilt against the new object.
            dtCodigo = sentSolicitud.DsRecorrerCodigo(Principal.EmpCodigo)
            AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub

    ''' <summary>
    ''' Tags hold the database codes behind the visible texts; for example, TextBox1.Tag is the
    ''' request key used by Modificar and infSolicitud. They are reset to 0 so that Val on them
    ''' yields 0 when nothing is selected.
    ''' </summary>
    Private Sub Limpiar()
        Me.lblPorcentaje.Text = ""
        Me.lblSaldo.Text = ""
        Me.lblInteres.Text = ""
        Me.lblSeguro.Text = ""
        TextBox1.Tag = 0
        Me.TextBox3.Tag = 0
        Me.TextBox8.Tag = 0
        TextBox8.Text = ""
        TextBox1.Text = ""
        TextBox2.Text = ""
        Me.TextBox4.Tag = 0
        Me.TextBox4.Text = ""
Me.TextBox6.Text = ""
        Me.TextBox6.Tag = 0
        Me.Label17.Text = ""
Fecha3.ResetText()
Fecha1.Text = ""
Fecha1.ResetText()
        TextBox3.Text = ""
        Label5.Text = ""
        TxtMoneda1.Text = ""
        TxtMoneda2.Text = ""
        TextBox5.Text = ""
        TxtMoneda6.Text = ""

        Me.Label11.Text = ""
        Me.Label7.Text = ""
        TextBox7.Text = ""
        TxtMoneda4.Text = ""
        TxtMoneda5.Text = ""
        ' Needs at least one item in ComboBox1, so this must run after Texto has called
        ' CargarCombo.
        ComboBox1.SelectedIndex = 0
        TxtPorcentaje.Text = ""
        ' dtCodeudor must already exist, which is why _Load calls MakeTableCodeudor first.
        dtCodeudor.Rows.Clear()
        dgCodeudor.DataSource = Nothing
        dgCodeudor.TableStyles.Clear()
    End Sub

    Private Sub Texto()


        ' Fresh tables are created here. VerificarDatos later replaces dtCodigo with the data it
        ' loads.
        dtCodigo = New Data.DataTable("CODIGO")
        dtDescripcion = New Data.DataTable("DESCRIPCION")

        CargarCombo()
        Me.Label1.Text = "Solicitud Nº"
Me.Label2.Text = "Fecha"
Me.Label6.Text = "Socio*"
Me.Label8.Text = "Monto Solicitado"
Me.Label10.Text = "Plazo p/ Vencimiento"
Me.Label12.Text = "Moneda"
Me.Label13.Text = "Cotización"
Me.Label14.Text = "Relación"
Me.Label3.Text = "Observación"
Me.Label4.Text = "Codeudor*"
Me.Label16.Text = "Tipo de Préstamo*"

Me.Label15.Text = "* Para buscar un cliente o codeudor existente " & vbCrLf & _
"+ Para agregar un nuevo cliente o codeudor, o modificar datos  " & vbCrLf & _
" F1 Para visualizar los préstamos vigentes como socio y/o cliente "

Me.Label18.Text = "Cuotas"

        TxtMoneda3.Visible = False

        ' The exchange rate, the percentage fields and TxtMoneda5 show four decimals instead of
        ' the control's default.
        TxtMoneda2.TxtMonedaDecimales = 4
        TxtMoneda4.TxtMonedaDecimales = 4
        TxtPorcentaje.TxtMonedaDecimales = 4
        TxtMoneda5.TxtMonedaDecimales = 4

        ' Takes the bottom-right color in effect at this moment. Texto runs before
        ' Configuraciones, so these links get the color in place before the saved colors are
        ' restored.
        LinkAgregar.BackColor = BottomRightColor.Color
        LinkEliminar.BackColor = BottomRightColor.Color


        Me.Label15.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        Me.Label15.ForeColor = Color.White
        Me.Label1.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Me.TextBox1.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Me.TextBox1.ForeColor = Color.IndianRed
        Me.cmdNuevo.Text = "&Nuevo"
Me.cmdModificar.Text = "&Modificar"
Me.cmdGrabar.Text = "&Grabar"
Me.cmdCancelar.Text = "&Cancelar"
Me.cmdEliminar.Text = "&Eliminar"
Me.cmdBuscar.Text = "&Buscar"
Me.cmdPrimero.Text = "&Primero"
Me.cmdAnterior.Text = "&Anterior"
Me.cmdSiguiente.Text = "&Siguiente"
Me.cmdUltimo.Text = "&Ultimo"
Me.CheckBox1.Text = "Nuevo"
Me.CheckBox2.Text = "Último"
        Tool1.SetToolTip(Me.cmdNuevo, "Crea un registro nuevo")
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
    ''' The order matters. The codeudor table must exist before Limpiar clears it, Texto fills the
    ''' combo before Limpiar selects index 0, and Configuraciones restores the check boxes that
    ''' choose the starting action. Enabling the browse buttons first lets Nuevo switch them off
    ''' again.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        MakeTableCodeudor()
        Call Principal.AsignarEventos(Me)
        Call Texto()
        Call Limpiar()
        Call Configuraciones()
        Call HabilitarBotones()

        ' Nuevo takes priority over Último. With neither box checked, only the code table is
        ' loaded and no record is positioned.
        If CheckBox1.Checked Then
            Call Nuevo()
        Else
            If CheckBox2.Checked Then
                Call Ultimo()
            Else
                Call VerificarDatos()
            End If
        End If

    End Sub

    ''------------------------ Botones ------------------------

    Private Sub cmdNuevo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Call Nuevo()
    End Sub

    Private Sub cmdModificar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Call Modificar()
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Call Grabar()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Call Cancelar()
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Call Eliminar()
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Call Primero()
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Call Anterior()
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Call Siguiente()
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Call Ultimo()
    End Sub

    Private Sub cmdBuscar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Call Buscar()
    End Sub

    ''' <summary>
    ''' Prepares an empty record in edit mode with the next number, today's date, the default
    ''' currency and the default loan type.
    ''' </summary>
    Private Sub Nuevo()
        Call DeshabilitarBotones()
        Call Limpiar()

        Dim Actual As String
        Dim CodTipo As Long

        Actual = sentSolicitud.UltimoNumero(Principal.EmpCodigo)
        ' Val turns the last number into a Double and adds one: "57" gives 58, and an empty result
        ' gives 0 + 1 = 1.
        TextBox1.Text = Val(Actual) + 1

        Fecha1.Text = Now.ToShortDateString

        ' Moneda Nacional predeterminada

        Call MonedaPredeterminada()

        TextBox1.ReadOnly = True
        TextBox8.ReadOnly = True
        Me.TxtMoneda6.ReadOnly = True

        ' Looks up the loan type flagged PREDETERMINADO = 1 for the company. A result of 0 means
        ' there is none, and the type fields stay blank.
        CodTipo = Principal.funcion.Validar_Tabla("CODTIPOPRESTAMO", "TIPOPRESTAMO", "PREDETERMINADO", 1, Principal.EmpCodigo)

        If CodTipo <> 0 Then
            Me.TextBox6.Tag = CodTipo
            Me.TextBox6.Text = Principal.funcion.Descripcion_Tabla("NUMTIPOPRESTAMO", "TIPOPRESTAMO", "CODTIPOPRESTAMO", CodTipo, Principal.EmpCodigo)
            Me.Label17.Text = Principal.funcion.Descripcion_Tabla("DESTIPOPRESTAMO", "TIPOPRESTAMO", "CODTIPOPRESTAMO", CodTipo, Principal.EmpCodigo)
        End If

        Fecha1.Focus()

    End Sub



    ''' <summary>
    ''' A request already tied to a loan header that is not deleted cannot be edited. The lookup
    ''' uses the record key in TextBox1.Tag, not the number shown.
    ''' </summary>
    Private Sub Modificar()

        Dim CodPrestamo As Long
        CodPrestamo = Val(Principal.funcion.Descripcion_Tabla("ISNULL(CODPRESTAMO,0)", "PRESTAMOCABECERA", " ELIMINADO = 0  AND CODSOLICITUD", " " & Val(TextBox1.Tag) & " ", Principal.EmpCodigo))

        ' Val returns a Double, and any nonzero loan code converts to True, so a code of 0 means
        ' no linked loan.
        If Val(CodPrestamo) Then
            Call Principal.Mensaje("Esta solicitud forma parte de un préstamo y no puede ser modificado!", Nothing)
            Me.cmdNuevo.Focus()
        Else
            TextBox1.ReadOnly = True
            TextBox8.ReadOnly = True
            Me.TxtMoneda6.ReadOnly = True
            Call DeshabilitarBotones()
            ' This caption is the mode marker that Grabar and Cancelar test to tell an update from
            ' an insert.
            Me.cmdGrabar.Text = "&Grabar Mod."
            Me.TextBox6.Focus()

        End If

    End Sub

    ''' <summary>
    ''' Checks the required fields in order, stopping at the first empty one with a message and
    ''' focus on it. It then inserts or updates according to the cmdGrabar caption. On failure it
    ''' exits while still in edit mode, so the user can correct the data and retry.
    ''' </summary>
    Private Sub Grabar()

        If TextBox1.Text.Trim = "" Then
            Principal.Mensaje("Ingrese un código", Nothing)
            TextBox1.Focus()
            Exit Sub
        End If

        If TextBox6.Text.Trim = "" Then
            Principal.Mensaje("Ingrese un Tipo de Préstamo", Nothing)
            TextBox6.Focus()
            Exit Sub
        End If

        If TextBox3.Text.Trim = "" Then
            Principal.Mensaje("Ingrese un Cliente", Nothing)
            TextBox3.Focus()
            Exit Sub
        End If

        If TxtMoneda1.Text = "" Then
            Principal.Mensaje("Ingrese un Importe", Nothing)
            TxtMoneda1.Focus()
            Exit Sub
        End If

        If Fecha3.FechaCadena = "" Then
            Principal.Mensaje("Ingrese el Primer Vencimiento", Nothing)
            Fecha3.Focus()
            Exit Sub
        End If

        ' Val of non-numeric text is 0, so a term or instalment count like "abc" is rejected the
        ' same as an empty one.
        If Val(TextBox5.Text.Trim) <= 0 Then
            Principal.Mensaje("Ingrese un Plazo P/ Vencimiento", Nothing)
            TextBox5.Focus()
            Exit Sub
        End If

        If Val(TextBox7.Text.Trim) <= 0 Then
            Principal.Mensaje("Ingrese la cantidad de cuotas", Nothing)
            TextBox7.Focus()
            Exit Sub
        End If



        If Me.cmdGrabar.Text = "&Grabar" Then
            ' The new number comes from TextBox1.Text, while an update also passes TextBox1.Tag as
            ' the key of the existing record. The co-debtor rows in dtCodeudor are passed as a
            ' whole table in both cases.
            If Me.sentSolicitud.Insertar(Val(TextBox1.Text), Fecha1.FechaCadena, TextBox3.Tag, TxtMoneda1.TxtMonedaBase, TxtPorcentaje.TxtMonedaBase, TextBox5.Text, TextBox2.Text, Principal.SucCodigo, Principal.UsuCodigo, Principal.EmpCodigo, TextBox8.Tag, TxtMoneda6.TxtMonedaBase, TxtMoneda3.TxtMonedaBase, dtCodeudor, Val(TextBox6.Tag), TxtPorcentaje.Text, TxtMoneda4.Text, Val(TextBox7.Text), Fecha3.FechaCadena, ComboBox1.SelectedValue, TxtMoneda5.Text) Then
                Principal.Mensaje("Registro guardado correctamente", Nothing)
                CargarDatos = True
                ' Ultimo runs before the print prompt so that TextBox1.Tag holds the key of the
                ' just-saved record that infSolicitud reports on.
                Call Ultimo()
                Call infSolicitud()
            Else
                Principal.Mensaje("El registro no se ha guardado", Nothing)
                Exit Sub
            End If
        Else

            If Me.sentSolicitud.Modificar(Val(TextBox1.Tag), Val(TextBox1.Text), Fecha1.FechaCadena, TextBox3.Tag, TxtMoneda1.TxtMonedaBase, TxtPorcentaje.TxtMonedaBase, TextBox5.Text, TextBox2.Text, Principal.SucCodigo, Principal.UsuCodigo, Principal.EmpCodigo, TextBox8.Tag, TxtMoneda6.TxtMonedaBase, TxtMoneda3.TxtMonedaBase, dtCodeudor, Val(TextBox6.Tag), TxtPorcentaje.Text, TxtMoneda4.Text, Val(TextBox7.Text), Fecha3.FechaCadena, ComboBox1.SelectedValue, TxtMoneda5.Text) Then
                Principal.Mensaje("Registro Modificado", Nothing)

            Else
                Principal.Mensaje("Registro No se Modifico", Nothing)
                Exit Sub
            End If

        End If

        TextBox1.ReadOnly = False
        TextBox8.ReadOnly = False
        Me.TxtMoneda6.ReadOnly = False
        Call HabilitarBotones()
        Me.cmdNuevo.Focus()
        CargarDatos = True


        ' Restores the insert caption after an update, so the next save is treated as an insert
        ' again.
        If Me.cmdGrabar.Text = "&Grabar Mod." Then
            Me.cmdGrabar.Text = "&Grabar"
        Else
        End If

        ' After any successful save, a checked Nuevo box starts another blank request straight
        ' away; otherwise the last record is shown.
        If CheckBox1.Checked Then
            Call Nuevo()
        Else
            Call Ultimo()
        End If
    End Sub

    ''' <summary>
    ''' Asks before printing. The report is filled with the request whose key is in TextBox1.Tag,
    ''' and a new viewer replaces the one stored in Principal.Ver.
    ''' </summary>
    Private Sub infSolicitud()

        If MsgBox("¿Desea imprimir la Solicitud?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Solicitud") = MsgBoxResult.Yes Then
            Principal.Ver = New VerInformes
            Principal.reporte = New Reportes.impSolicitud_prestamo2
            Principal.reporte.SetDataSource(Principal.informe.infSolicitud_prestamo(TextBox1.Tag))
            Principal.Ver.MyCrystalReportViewer1.DisplayGroupTree = False
            Principal.Ver.MyCrystalReportViewer1.ReportSource = Principal.reporte
            Principal.Ver.WindowState = FormWindowState.Maximized
            Principal.Ver.Show()
        End If

    End Sub

    Private Sub btnImprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImprimir.Click
        Call infSolicitud()
    End Sub

    ' The proforma of the instalments from what the screen shows: request date, first due date,
    ' socio, amount, instalments, insurance and interest rates, months between due dates.
    Private Sub cmdImprimirProforma_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImprimirProforma.Click
        ' Both the request date and the first due date are required; without either one the button
        ' does nothing. Val gives 0 for an empty socio, amount, instalment count or interval.
        If Fecha1.FechaCadena = "" Or Fecha3.FechaCadena = "" Then Exit Sub
        Principal.Ver = New VerInformes
        Principal.reporte = New Reportes.infProforma
        Principal.reporte.SetDataSource(Principal.informe.infProforma_solicitud(Fecha1.FechaCadena, Fecha3.FechaCadena, Val(TextBox3.Tag), Val(TxtMoneda1.TxtMonedaBase), Val(TextBox7.Text), TxtMoneda4.Text, TxtPorcentaje.Text, Val(TextBox5.Text)))
        Principal.Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Principal.Ver.MyCrystalReportViewer1.ReportSource = Principal.reporte
        Principal.Ver.WindowState = FormWindowState.Maximized
        Principal.Ver.Show()
    End Sub


    ''' <summary>
    ''' Returns to browse mode. After a cancelled update only the caption is reset, and the fields
    ''' keep their current contents. After a cancelled new record, the fields are cleared and,
    ''' because CargarDatos has just been set, VerificarDatos reloads the code table.
    ''' </summary>
    Private Sub Cancelar()

        TextBox1.ReadOnly = False
        TextBox8.ReadOnly = False
        Me.TxtMoneda6.ReadOnly = False
        Call HabilitarBotones()
        Me.cmdNuevo.Focus()
        CargarDatos = True
        If Me.cmdGrabar.Text = "&Grabar Mod." Then
            Me.cmdGrabar.Text = "&Grabar"
        Else
            Call Limpiar()
            Call VerificarDatos()

        End If

    End Sub

End Class
End Namespace
