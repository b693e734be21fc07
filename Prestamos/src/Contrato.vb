' Maintains loan contracts (contract number, association, dates, currency, credit limits, term,
' interest, amount per million, bonus and a note) through a Windows form that reads and writes
' them via a SentContrato.Contrato instance. Navigation keeps a list of contract keys in dtCodigo
' and loads one contract at a time into dtDescripcion, then copies its columns into the controls
' through short-lived data bindings. The caption of cmdGrabar acts as the mode flag: "&Grabar"
' inserts and "&Grabar Mod." updates, and Grabar and Cancelar both read it. Window state, gradient
' colors and the "Nuevo"/"Último" start-up choices are read from ElriVo.xml on load and written
' back on close.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Configuration
Imports SentContrato.Contrato
Imports SentZona
Imports System.Windows.Forms

Namespace Prestamos
Public Class Contrato
    ''' <summary>
    ''' Data-access object for contracts; every insert, update, delete, numbering and lookup on this
    ''' form goes through it.
    ''' </summary>
    Dim SentContrato As New SentContrato.Contrato
    ''' <summary>
    ''' Reload flag: while True, the next VerificarDatos fetches the key list again. Grabar,
    ''' Cancelar and Eliminar set it so navigation picks up changed data.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' Keys (CODCONTRATO) of the company's contracts in navigation order; its BindingContext
    ''' position is the current record.
    ''' </summary>
    Dim dtCodigo As DataTable
    ''' <summary>
    ''' Detail row of the single contract shown, refetched by key on each move or search.
    ''' </summary>
    Dim dtDescripcion As DataTable
    ''' <summary>
    ''' Color names last reported by ColorChanged; _Closing writes these fields, not the controls'
    ''' current colors, to the settings file.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String
    Dim tipo As Byte

    ''' <summary>
    ''' Repaints first so the new gradient shows at once, then keeps the color names for _Closing to
    ''' save.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub
    ''' <summary>
    ''' Fills the client area with a diagonal gradient from TopLeftColor to BottomRightColor instead
    ''' of a plain background color.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim brushColor As Brush
        Try
            ' A minimized form has an empty client rectangle, and the gradient brush constructor
            ' throws for it; the empty Catch then leaves that paint unfilled instead of failing.
            brushColor = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(brushColor, Me.ClientRectangle)
        Catch
        Finally
            ' The brush is disposed in Finally so a failed fill does not leak the GDI+ object.
            If Not brushColor Is Nothing Then
                brushColor.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' The gradient is sized to the client rectangle, so every resize needs a full repaint.
    ''' </summary>
    Private Sub _Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Refresh()
    End Sub

#Region "Configuraciones"
    ''' <summary>
    ''' Applies the per-form settings from ElriVo.xml in the assembly's folder. Keys are the form
    ''' Name plus an optional suffix; for example, with Name "Contrato" the key "Contrato" holds the
    ''' window state, and "ContratoColor1", "ContratoUltimo" and so on hold the rest.
    ''' </summary>
    Private Sub Configuraciones()
        Dim FicheroXML As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim Fichero As New System.IO.FileInfo(System.IO.Path.GetDirectoryName(FicheroXML.Location) & "\ElriVo.xml")
        Dim Documento As New System.Xml.XmlDocument
        Dim Nodolista As Xml.XmlNode

        Documento.Load(Fichero.FullName)
        ' Walks the children of configuration/Usuario; only "add" elements count, and a missing
        ' file or section makes Load or Item throw.
        For Each Nodolista In Documento.Item("configuration").Item("Usuario")
            If Nodolista.Name = "add" Then
                ' A value of "1" means the form was left maximized; any other value opens it
                ' normal.
                If Nodolista.Attributes.GetNamedItem("key").Value = Name.ToString Then
                    If Nodolista.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
                    Else
                        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
                    End If
                End If
                If Nodolista.Attributes.GetNamedItem("key").Value = Name.ToString & "Color1" Then
                    TopLeftColor.Color = Color.FromName((Nodolista.Attributes.GetNamedItem("value").Value).ToString)
                End If
                If Nodolista.Attributes.GetNamedItem("key").Value = Name.ToString & "Color2" Then
                    BottomRightColor.Color = Color.FromName((Nodolista.Attributes.GetNamedItem("value").Value).ToString)
                End If
                If Nodolista.Attributes.GetNamedItem("key").Value = Name.ToString & "Ultimo" Then
                    ' Val turns "1" into 1, which converts to True, and "0" into False, so these
                    ' keys must hold numeric text.
                    CheckBox2.Checked = Val(Nodolista.Attributes.GetNamedItem("value").Value)
                End If
                If Nodolista.Attributes.GetNamedItem("key").Value = Name.ToString & "Nuevo" Then
                    CheckBox1.Checked = Val(Nodolista.Attributes.GetNamedItem("value").Value)
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Mirror of Configuraciones: rewrites only keys that already exist in the file and adds none,
    ''' then saves the whole document.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim FicheroXML As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim Fichero As New System.IO.FileInfo(System.IO.Path.GetDirectoryName(FicheroXML.Location) & "\ElriVo.xml")
        Dim Documento As New System.Xml.XmlDocument
        Dim Nodolista As Xml.XmlNode

        Documento.Load(Fichero.FullName)
        For Each Nodolista In Documento.Item("configuration").Item("Usuario")
            If Nodolista.Name = "add" Then
                If Nodolista.Attributes.GetNamedItem("key").Value = Name.ToString Then
                    If Me.WindowState = System.Windows.Forms.FormWindowState.Maximized Then
                        Nodolista.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        Nodolista.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If Nodolista.Attributes.GetNamedItem("key").Value = Name.ToString & "Color1" Then
                    ' Color1 and Color2 are filled only by ColorChanged, so this stores whatever
                    ' that event last reported.
                    Nodolista.Attributes.GetNamedItem("value").Value = Color1
                End If
                If Nodolista.Attributes.GetNamedItem("key").Value = Name.ToString & "Color2" Then
                    Nodolista.Attributes.GetNamedItem("value").Value = Color2
                End If
                If Nodolista.Attributes.GetNamedItem("key").Value = Name.ToString & "Ultimo" Then
                    If CheckBox2.Checked = True Then
                        Nodolista.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        Nodolista.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If Nodolista.Attributes.GetNamedItem("key").Value = Name.ToString & "Nuevo" Then
                    If CheckBox1.Checked = True Then
                        Nodolista.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        Nodolista.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
            End If
        Next
        ' Saving happens on every close, even when nothing changed.
        Documento.Save(Fichero.FullName)

    End Sub
#End Region

#Region "Salir del modulo"
    ''' <summary>
    ''' Closes the form on Esc (ASCII 27); Texto attaches it to the form's KeyPress event.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 27 Then Me.Close()
    End Sub
#End Region

#Region "Habilitacion"
    ''' <summary>
    ''' Browse state: navigation, search, edit and delete are available while save and cancel are
    ''' not. DeshabilitarBotones is its exact inverse for edit state.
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
#End Region

#Region "Inhabilitacion"
    ''' <summary>
    ''' Refreshes the key list only when CargarDatos is set, then shows the row at the current
    ''' position. Texto must have created dtCodigo first, because Rows.Clear runs before the reload.
    ''' </summary>
    Private Sub VerificarDatos()
        If CargarDatos Then
            dtCodigo.Rows.Clear()
            ' The reload replaces the table object, so the position is read from a new binding
            ' list afterwards.
            dtCodigo = SentContrato.DsRecorrerCodigo(Prestamos.Principal.EmpCodigo)
            Call AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub
#End Region

#Region "Limpiar"
    ''' <summary>
    ''' Tag 0 on TextBox1 marks "no stored contract loaded"; Eliminar checks for it.
    ''' </summary>
    Private Sub Limpiar()
        TextBox1.Tag = 0
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TxtMoneda1.Text = ""
        TxtMoneda2.Text = ""
        TxtMoneda3.Text = ""
        TxtMoneda4.Text = ""
        TxtMoneda5.Text = ""
        TxtMoneda6.Text = ""
        Label6.Text = ""
        Label13.Text = ""
        Fecha1.ResetText()
        Fecha2.ResetText()
    End Sub
#End Region

#Region "Textos"
    ''' <summary>
    ''' Besides captions and tooltips, creates the two DataTables that VerificarDatos and
    ''' AsignarDataBinds clear, so it must run before either.
    ''' </summary>
    Private Sub Texto()
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")

        Label1.Text = "Número de Contrato"
        Label2.Text = "Asociación*"
        Label3.Text = "Fecha de Contrato"
        Label4.Text = "Fecha de Vencimiento"
        Label5.Text = "Moneda"
        Label7.Text = "Limite de Crédito Asociación"
        Label8.Text = "Limite de Crédito Socio"
        Label9.Text = "Plazo Máximo"
        Label10.Text = "% Interés "
        Label11.Text = "Importe por Millón"
        Label12.Text = "% Bonificación"
        Label14.Text = "Observación"
        Label15.Text = "Meses"
        CheckBox1.Text = "Nuevo"
        CheckBox2.Text = "Último"
        'Decimal
        TxtMoneda6.TxtMonedaDecimales = CANDECIMALESCANTIDAD
        cmdNuevo.Text = "&Nuevo"
        cmdGrabar.Text = "&Grabar"
        cmdCancelar.Text = "&Cancelar"
        cmdEliminar.Text = "&Eliminar"
        cmdBuscar.Text = "&Buscar"
        cmdPrimero.Text = "&Primero"
        cmdAnterior.Text = "&Anterior"
        cmdSiguiente.Text = "&Siguiente"
        cmdUltimo.Text = "&Ultimo"

        Tool1.SetToolTip(Me.cmdNuevo, "Crea un registro nuevo")
        Tool1.SetToolTip(Me.cmdGrabar, "Graba los datos introducidos")
        Tool1.SetToolTip(Me.cmdCancelar, "Cancela la acción actual")
        Tool1.SetToolTip(Me.cmdEliminar, "Elimina un registro")
        Tool1.SetToolTip(Me.cmdPrimero, "Se ubica en el primer registro")
        Tool1.SetToolTip(Me.cmdAnterior, "Se ubica en el registro anterior al actual")
        Tool1.SetToolTip(Me.cmdSiguiente, "Se ubica en el siguiente registro al actual")
        Tool1.SetToolTip(Me.cmdUltimo, "Se ubica en el último registro")
        Tool1.SetToolTip(Me.cmdBuscar, "Busca registros")

        ' Esc handling is wired here instead of with Handles, so calling Texto twice would attach
        ' Salir twice.
        AddHandler KeyPress, AddressOf Salir

    End Sub
#End Region

#Region "Moneda Predeterminada"
    ''' <summary>
    ''' Puts the company's default currency into TextBox3 (key in Tag, number in Text, name in
    ''' Label13).
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Try
            Dim dtMoneda As New DataTable
            ' The lookup is ordered by PRIORIDAD; the first row returned is taken as the default.
            dtMoneda = funcion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD").Tables("Table")

            ' If no currency exists, Rows(0) throws, the empty Catch swallows it, and TextBox3
            ' stays empty.
            TextBox3.Tag = dtMoneda.Rows(0).Item("CODMONEDA")
            TextBox3.Text = dtMoneda.Rows(0).Item("NUMMONEDA")
            Label13.Text = dtMoneda.Rows(0).Item("DESMONEDA")
        Catch
        Finally
            ' Runs on success too, but only warns when the text stayed empty, which is the no-row
            ' case above.
            If TextBox3.Text = "" Then Mensaje("No existe una moneda predeterminada, por favor ingrese una", Nothing)
        End Try
    End Sub

#End Region

#Region "Tipo de dato"
    ''' <summary>
    ''' Sets the decimal places of the amount fields from the DECIMALES column of the currency whose
    ''' key is in TextBox3.Tag.
    ''' </summary>
    Public Sub DecimalMoneda()
        ' Only the exact text "0" gives whole-number amounts; any other value, a missing row
        ' included, uses CANDECIMALESIMPORTE.
        If funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", Val(TextBox3.Tag), EmpCodigo) = "0" Then
            TxtMoneda1.TxtMonedaDecimales = 0
            TxtMoneda2.TxtMonedaDecimales = 0
            TxtMoneda5.TxtMonedaDecimales = 0
        Else
            TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda2.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda5.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If
        ' Interest always shows 4 decimals, matching the Math.Round(..., 4) in
        ' TxtMoneda5_Validated.
        TxtMoneda4.TxtMonedaDecimales = 4

    End Sub

#End Region

#Region "Load"
    ''' <summary>
    ''' Start-up order matters: Texto creates the tables, Limpiar resets the fields, Configuraciones
    ''' restores the check boxes, and only then does the branch choose a new record, the last
    ''' record, or the current one.
    ''' </summary>
    Private Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Texto()
        Limpiar()
        Configuraciones()
        HabilitarBotones()
        ' "Nuevo" wins over "Último" when both are checked.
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
#End Region

#Region "Botones"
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
#End Region

#Region "Nuevo"
    ''' <summary>
    ''' Prepares an empty contract for insert: edit-state buttons, suggested number, today's
    ''' contract date, default currency and its decimals.
    ''' </summary>
    Private Sub Nuevo()
        Dim UltimoCodigo As String

        Call DeshabilitarBotones()
        Call Limpiar()
        ' Suggests the next number from the last stored one; for example "57" gives 58. A result
        ' of 0, or text that Val cannot read, leaves the field empty for the user.
        UltimoCodigo = SentContrato.UltimoNumero(EmpCodigo)
        If Val(UltimoCodigo) <> 0 Then TextBox1.Text = Val(UltimoCodigo) + 1
        ' Interest is read-only in insert mode because TxtMoneda5_Validated computes it from the
        ' amount per million.
        TxtMoneda4.ReadOnly = True
        TextBox3.ReadOnly = True
        Fecha1.Text = Today

        ' The currency must be set before DecimalMoneda, which reads its key from TextBox3.Tag.
        Call MonedaPredeterminada()
        Call DecimalMoneda()
        TextBox1.Focus()

    End Sub
#End Region

#Region "Modificar"
    ''' <summary>
    ''' Switches to update mode; the caption change is what later makes Grabar call Modificar and
    ''' Cancelar reload the stored row.
    ''' </summary>
    Private Sub Modificar()
        DeshabilitarBotones()
        cmdGrabar.Text = "&Grabar Mod."
        TextBox1.ReadOnly = True
        TextBox2.ReadOnly = True
        TextBox3.ReadOnly = True
        ' Number, association, currency, contract date, interest and amount per million are
        ' locked; only the due date, credit limits, term, bonus and note stay editable.
        Fecha1.ReadOnly = True
        TxtMoneda4.ReadOnly = True
        TxtMoneda5.ReadOnly = True
        Fecha2.Focus()
    End Sub
#End Region

#Region "Grabar"
    ''' <summary>
    ''' Validates fields in screen order and stops at the first problem, focusing that field; only
    ''' when all pass does it insert or update, depending on the caption of cmdGrabar.
    ''' </summary>
    Private Sub Grabar()
        If TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese un código", Nothing)
            TextBox1.Focus()
        ElseIf TextBox2.Text.Trim = "" Then
            Mensaje("Ingrese una Asociación", Nothing)
            TextBox2.Focus()
        ElseIf Fecha1.FechaCadena = "" Then
            Mensaje("Ingrese Fecha de Contrato", Nothing)
            Fecha1.Focus()
        ElseIf Fecha2.FechaCadena = "" Then
            Mensaje("Ingrese Fecha de Vencimiento", Nothing)
            Fecha2.Focus()
        ElseIf Fecha2.FechaDate < Fecha1.FechaDate Then
            Mensaje("La Fecha de Vencimiento debe ser mayor a la Fecha de Contrato", Nothing)
            Fecha2.Focus()
        ElseIf TextBox3.Text.Trim = "" Then
            Mensaje("Ingrese una Moneda", Nothing)
            TextBox3.Focus()
        ElseIf TxtMoneda1.Text.Trim = "" Then
            Mensaje("Ingrese Limite de Crédito de la Asociación", Nothing)
            TxtMoneda1.Focus()
        ElseIf TxtMoneda2.Text.Trim = "" Then
            Mensaje("Ingrese Limite de Crédito del Socio", Nothing)
            TxtMoneda2.Focus()
        ElseIf TxtMoneda3.Text.Trim = "" Then
            Mensaje("Ingrese el Plazo Máximo", Nothing)
            TxtMoneda3.Focus()
        ElseIf TxtMoneda5.Text.Trim = "" Then
            Mensaje("Ingrese el Importe por Millón", Nothing)
            TxtMoneda5.Focus()
        ElseIf TxtMoneda6.Text.Trim = "" Then
            Mensaje("Ingrese el Porcentaje de Bonificación", Nothing)
            TxtMoneda6.Focus()
        Else
            ' Insert sends the typed number; update also sends TextBox1.Tag, the key of the loaded
            ' contract. Amounts go through TxtMonedaBase, not the displayed Text.
            If cmdGrabar.Text = "&Grabar" Then
                If SentContrato.Insertar(TextBox1.Text, TextBox2.Tag, Fecha1.FechaCadena, Fecha2.FechaCadena, TextBox3.Tag, TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, TxtMoneda3.TxtMonedaBase, TxtMoneda4.TxtMonedaBase, TxtMoneda5.TxtMonedaBase, TxtMoneda6.TxtMonedaBase, RTrim(TextBox4.Text), SucCodigo, UsuCodigo, EmpCodigo) Then
                    Mensaje("Registro guardado correctamente", Nothing)
                Else
                    Mensaje("El registro no se ha guardado", Nothing)
                    ' On failure the form stays in edit state, so the user can correct the data
                    ' and save again.
                    Exit Sub
                End If
            Else
                If SentContrato.Modificar(TextBox1.Tag, TextBox1.Text, TextBox2.Tag, Fecha1.FechaCadena, Fecha2.FechaCadena, TextBox3.Tag, TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, TxtMoneda3.TxtMonedaBase, TxtMoneda4.TxtMonedaBase, TxtMoneda5.TxtMonedaBase, TxtMoneda6.TxtMonedaBase, RTrim(TextBox4.Text), SucCodigo, UsuCodigo, EmpCodigo) Then
                    Mensaje("Registro modificado correctamente", Nothing)
                Else
                    Mensaje("El registro no se ha modificado", Nothing)
                    Exit Sub
                End If
            End If
            TextBox1.ReadOnly = False
            TextBox2.ReadOnly = False
            TextBox3.ReadOnly = False
            Fecha1.ReadOnly = False
            TxtMoneda1.ReadOnly = False
            TxtMoneda2.ReadOnly = False
            TxtMoneda3.ReadOnly = False
            TxtMoneda4.ReadOnly = False
            TxtMoneda5.ReadOnly = False
            TxtMoneda6.ReadOnly = False
            TextBox4.ReadOnly = False
            Call HabilitarBotones()
            cmdNuevo.Focus()
            ' Marks the key list stale so the following Nuevo or Ultimo sees the saved row.
            CargarDatos = True
            ' The caption is restored before the next step, because Nuevo and Ultimo leave it
            ' unchanged.
            If cmdGrabar.Text = "&Grabar Mod." Then cmdGrabar.Text = "&Grabar"
            ' After a save, "Nuevo" opens another blank contract; otherwise the last contract is
            ' shown.
            If CheckBox1.Checked = True Then
                Call Nuevo()
            Else
                Call Ultimo()
            End If
        End If
    End Sub
#End Region

#Region "Cancelar"
    ''' <summary>
    ''' Returns to browse state and unlocks every field Nuevo or Modificar may have locked.
    ''' </summary>
    Private Sub Cancelar()
        TextBox1.ReadOnly = False
        TextBox2.ReadOnly = False
        TextBox3.ReadOnly = False
        Fecha1.ReadOnly = False
        TxtMoneda1.ReadOnly = False
        TxtMoneda2.ReadOnly = False
        TxtMoneda3.ReadOnly = False
        TxtMoneda4.ReadOnly = False
        TxtMoneda5.ReadOnly = False
        TxtMoneda6.ReadOnly = False
        TextBox4.ReadOnly = False
        Call HabilitarBotones()
        cmdNuevo.Focus()
        ' Set before either branch so that VerificarDatos below refetches the key list.
        CargarDatos = True
        ' In modify mode the caption is restored and the stored contract is read again. In
        ' insert mode the form is cleared and reloaded at the current position.
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
            AsignarDataBindsBuscar(CLng(Val(TextBox1.Tag)))
        Else
            Limpiar()
            VerificarDatos()
        End If
    End Sub
#End Region

#Region "Eliminar"
    ''' <summary>
    ''' Works only when a stored contract is loaded (Tag not 0), and asks for confirmation in a
    ''' modal frmMensaje first.
    ''' </summary>
    Private Sub Eliminar()
        If Val(TextBox1.Tag) <> 0 Then
            Dim msg As New frmMensaje

            msg.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
            msg.ShowDialog()
            ' Any answer other than Yes leaves the record as it is.
            If msg.DialogResult = Windows.Forms.DialogResult.Yes Then
                If SentContrato.Eliminar(Val(TextBox1.Tag), RTrim(TextBox1.Text), TextBox2.Tag, Fecha1.FechaCadena, Fecha2.FechaCadena, TextBox3.Tag, TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, TxtMoneda3.TxtMonedaBase, TxtMoneda4.TxtMonedaBase, TxtMoneda5.TxtMonedaBase, TxtMoneda6.TxtMonedaBase, RTrim(TextBox4.Text), SucCodigo, UsuCodigo, EmpCodigo) Then
                    Limpiar()
                    ' The flag is set before VerificarDatos so the deleted key leaves the
                    ' navigation list, and the row now at the current position is shown.
                    CargarDatos = True
                    VerificarDatos()
                    Mensaje("Registro Eliminado", Nothing)
                Else
                    Mensaje("Registro no fue Eliminado", Nothing)
                End If
            End If
        End If
        cmdNuevo.Focus()
    End Sub
#End Region

#Region "Primero"
    ''' <summary>
    ''' Each move first refreshes the key list if needed, then shifts the position and copies that
    ''' row into the controls.
    ''' </summary>
    Private Sub Primero()
        Call VerificarDatos()
        Me.BindingContext(dtCodigo).Position = 0
        Call AsignarDataBinds()
    End Sub
#End Region

#Region "Anterior"
    Private Sub Anterior()
        Call VerificarDatos()
        ' The binding manager keeps Position inside the list, so moving back on the first row or
        ' forward on the last leaves it where it is.
        Me.BindingContext(dtCodigo).Position -= 1
        Call AsignarDataBinds()
    End Sub
#End Region

#Region "Siguiente"
    Private Sub Siguiente()
        Call VerificarDatos()
        Me.BindingContext(dtCodigo).Position += 1
        Call AsignarDataBinds()
    End Sub
#End Region

#Region "Ultimo"
    Private Sub Ultimo()
        Call VerificarDatos()
        ' Count - 1 is the last key in the order the list was loaded.
        Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
        Call AsignarDataBinds()
    End Sub
#End Region

#Region "Reporte"

#End Region

#Region "Buscar"
    ''' <summary>
    ''' Opens the shared search over the company's non-deleted contracts joined to their
    ''' associations; the chosen key comes back in Campo_clave_tablas.
    ''' </summary>
    Private Sub Buscar()
        Call Buscar_Tabla("ASOCIACIONCONTRATO C, ASOCIACION A", "A.DESCRIPCION", "C.CODCONTRATO", "CONVERT(VARCHAR(18),C.NUMCONTRATO)", "Buscar Contrato", "C.CODASOCIACION = A.CODASOCIACION AND C.ELIMINADO = 0 AND C.CODEMPRESA = ", "", "", "CONVERT(VARCHAR(10),C.FECHACONTRATO,103)", "Fecha de Contrato", "", "", "", "", "", "", "")
        ' A key of 0 means nothing was chosen, and the current display is kept.
        If CDbl(Campo_clave_tablas) <> 0 Then
            TextBox1.Tag = Campo_clave_tablas
            AsignarDataBindsBuscar(Campo_clave_tablas)
        End If
    End Sub
#End Region

#Region "Databinding"
    ''' <summary>
    ''' Removes every binding so that values copied into the controls stay put and later edits never
    ''' write back into the DataTables.
    ''' </summary>
    Private Sub LimpiarDatabinds()
        Me.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        Label6.DataBindings.Clear()
        Fecha1.DataBindings.Clear()
        Fecha2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        Label13.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda4.DataBindings.Clear()
        TxtMoneda5.DataBindings.Clear()
        TxtMoneda6.DataBindings.Clear()
    End Sub
    ''' <summary>
    ''' Shows the contract at the current dtCodigo position in two passes: it first binds
    ''' TextBox1.Tag to read the key, then fetches that contract's detail and binds each control to
    ''' it. The final LimpiarDatabinds keeps the copied values but detaches the controls.
    ''' </summary>
    Private Sub AsignarDataBinds()
        Call LimpiarDatabinds()
        ' Adding this binding fills TextBox1.Tag with the current row's key, which the fetch two
        ' lines below reads.
        TextBox1.DataBindings.Add(New Binding("Tag", dtCodigo, "CODCONTRATO"))
        dtDescripcion.Rows.Clear()
        ' Replaces the table object; the Rows.Clear above it only empties the previous one.
        dtDescripcion = SentContrato.DsRecorrerDescripcion(Val(TextBox1.Tag))
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCONTRATO"))
        TextBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODASOCIACION"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMASOCIACION"))
        Label6.DataBindings.Add(New Binding("Text", dtDescripcion, "DESASOCIACION"))
        Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHACONTRATO"))
        Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAVENCIMIENTO"))
        TextBox3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
        TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))
        Label13.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMONEDA"))
        ' Called after the currency key is bound and before the amount fields, so the amounts are
        ' shown with the decimals of this contract's currency.
        Call DecimalMoneda()
        TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "OBSERVACION"))
        TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "LIMITECREDITOASO"))
        TxtMoneda2.DataBindings.Add(New Binding("Text", dtDescripcion, "LIMITECREDITOSOCIO"))
        TxtMoneda3.DataBindings.Add(New Binding("Text", dtDescripcion, "PLAZOMAXIMO"))
        TxtMoneda4.DataBindings.Add(New Binding("Text", dtDescripcion, "INTERESPORCEN"))
        TxtMoneda5.DataBindings.Add(New Binding("Text", dtDescripcion, "IMPORTEPORMILLON"))
        TxtMoneda6.DataBindings.Add(New Binding("Text", dtDescripcion, "BONIPORCEN"))
        'Ingreso a las variables de lectura SQL
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TxtMoneda4.TextoSQL(TxtMoneda4.Text)
        TxtMoneda5.TextoSQL(TxtMoneda5.Text)
        TxtMoneda6.TextoSQL(TxtMoneda6.Text)
        ' The values stay in the controls; only the link to dtDescripcion goes, which keeps edits
        ' in memory until Grabar.
        Call LimpiarDatabinds()
    End Sub
    ''' <summary>
    ''' Same as AsignarDataBinds but for a given key, so it ignores the dtCodigo position; Buscar
    ''' and Cancelar use it. The caller sets TextBox1.Tag, because the key is not bound here.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)
        Call LimpiarDatabinds()
        dtDescripcion.Clear()
        dtDescripcion = SentContrato.DsRecorrerDescripcion(parametro)
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCONTRATO"))
        TextBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODASOCIACION"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMASOCIACION"))
        Label6.DataBindings.Add(New Binding("Text", dtDescripcion, "DESASOCIACION"))
        Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHACONTRATO"))
        Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAVENCIMIENTO"))
        TextBox3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
        TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))
        Label13.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMONEDA"))
        Call DecimalMoneda()
        TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "OBSERVACION"))
        TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "LIMITECREDITOASO"))
        TxtMoneda2.DataBindings.Add(New Binding("Text", dtDescripcion, "LIMITECREDITOSOCIO"))
        TxtMoneda3.DataBindings.Add(New Binding("Text", dtDescripcion, "PLAZOMAXIMO"))
        TxtMoneda4.DataBindings.Add(New Binding("Text", dtDescripcion, "INTERESPORCEN"))
        TxtMoneda5.DataBindings.Add(New Binding("Text", dtDescripcion, "IMPORTEPORMILLON"))
        TxtMoneda6.DataBindings.Add(New Binding("Text", dtDescripcion, "BONIPORCEN"))
        'Ingreso a las variables de lectura SQL
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TxtMoneda4.TextoSQL(TxtMoneda4.Text)
        TxtMoneda5.TextoSQL(TxtMoneda5.Text)
        TxtMoneda6.TextoSQL(TxtMoneda6.Text)
        Call LimpiarDatabinds()
    End Sub
#End Region

#Region "KeyPress"
    ''' <summary>
    ''' Contract number accepts only digits, Backspace and Enter; Enter moves focus to the
    ''' association field.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short
        ' InStr returns 0 for any character outside this set, and that character is then
        ' swallowed.
        Dim largo As String = "0123456789" & vbBack & vbCr
        KeyAscii = Asc(e.KeyChar)
        If InStr(largo, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox2.Focus()
            End If
        End If
        If (KeyAscii) = 0 Then
            ' Handled = True stops the key from reaching the text box.
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' The remaining KeyPress handlers share one pattern: characters outside StringCadena are
    ''' swallowed, and Enter moves to the next field in the order TextBox1, TextBox2, Fecha1,
    ''' Fecha2, TextBox3, TxtMoneda1, TxtMoneda2, TxtMoneda3, TxtMoneda5, TxtMoneda4, TxtMoneda6,
    ''' TextBox4, cmdGrabar.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha1.Focus()
            End If
            ' An asterisk opens the association search; a chosen row fills key, number and name,
            ' and the asterisk itself is swallowed.
            If KeyAscii = 42 Then
                Call Buscar_Tabla("ASOCIACION", "DESCRIPCION", "CODASOCIACION", "NUMASOCIACION", "Buscar Asociación", "ELIMINADO = 0 AND CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
                If CDbl(Campo_clave_tablas) <> 0 Then
                    TextBox2.Tag = Campo_clave_tablas
                    TextBox2.Text = Campo_numero_tablas
                    Label6.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Enter jumps from the currency to the first credit limit.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda1.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Enter on the note moves to the save button, so the whole form can be filled from the
    ''' keyboard.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                ' This is the last field, so focus leaves the inputs here.
                cmdGrabar.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Enter moves from the association limit to the member limit.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda2.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TxtMoneda2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda3.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Enter skips TxtMoneda4 and goes to the amount per million, because interest is derived from
    ''' it.
    ''' </summary>
    Private Sub TxtMoneda3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                ' TxtMoneda5 comes before TxtMoneda4 in the Enter and arrow order.
                TxtMoneda5.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Enter on interest goes on to the bonus percentage.
    ''' </summary>
    Private Sub TxtMoneda4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda4.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda6.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Leaving the amount per million by Enter lands on interest, which TxtMoneda5_Validated has
    ''' just computed in insert mode.
    ''' </summary>
    Private Sub TxtMoneda5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda5.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                ' Focus moves back to TxtMoneda4, whose number is lower but whose place in the
                ' order is later.
                TxtMoneda4.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TxtMoneda6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda6.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox4.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' An asterisk on a date shows the date control's own message, and, unlike the association
    ''' field, the asterisk is not swallowed here.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha2.Focus()
            End If
            ' Fecha1.Mensaje is the control's own text, shown as is.
            If KeyAscii = 42 Then
                Mensaje(Fecha1.Mensaje, Nothing)
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Same pattern as Fecha1; Enter passes to the currency field.
    ''' </summary>
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox3.Focus()
            End If
            If KeyAscii = 42 Then
                Mensaje(Fecha2.Mensaje, Nothing)
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
#End Region

#Region "KeyDown"
    ''' <summary>
    ''' The arrow-key handlers follow the same field order as Enter, wrapping from the note back to
    ''' the contract number and the other way round.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' Up and Down mark the key as handled so the control does not also react to it.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha2.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda1.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' Down on the note wraps to TextBox1; Up on TextBox1 wraps back here.
    ''' </summary>
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda6.Focus()
                e.Handled = True
            ' This wrap closes the loop of the arrow-key order.
            Case Keys.Down
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda2.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TxtMoneda2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda1.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda3.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TxtMoneda3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda2.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda5.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' Interest sits between the amount per million and the bonus in the arrow order too.
    ''' </summary>
    Private Sub TxtMoneda4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda5.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda6.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' Up returns to the term, following the TxtMoneda3 → TxtMoneda5 order.
    ''' </summary>
    Private Sub TxtMoneda5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda3.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda4.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TxtMoneda6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda4.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox4.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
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
                TextBox3.Focus()
                e.Handled = True
        End Select
    End Sub
#End Region

#Region "Validated"
    ''' <summary>
    ''' The shared helpers receive cmdGrabar, likely to read the current mode from it, and return a
    ''' message text that is passed straight to Mensaje.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Dim resultado As String

        ' Checks the typed number against non-deleted contracts of the company.
        resultado = funcion.crear_validated_codigo(cmdGrabar, TextBox1, TextBox2, "CODCONTRATO", "ASOCIACIONCONTRATO", "ELIMINADO = 0 AND NUMCONTRATO", EmpCodigo)
        Call Mensaje(resultado, Nothing)
    End Sub
    ''' <summary>
    ''' Looks up the typed association number and fills Label6 with its description.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Dim resultado As String

        ' Only non-deleted associations of the company are matched.
        resultado = funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox2, Label6, "CODASOCIACION", "ASOCIACION", "DESCRIPCION", "ELIMINADO = 0 AND NUMASOCIACION", EmpCodigo)
        Call Mensaje(resultado, Nothing)
    End Sub
    ''' <summary>
    ''' Looks up the typed currency number and fills Label13 with its name.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Dim resultado As String

        resultado = funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox3, Label13, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", EmpCodigo)
        Call Mensaje(resultado, Nothing)
    End Sub
    ''' <summary>
    ''' Each date control keeps its own validation message, which is only shown here.
    ''' </summary>
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Call Mensaje(Fecha1.Mensaje, Nothing)
    End Sub
    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Call Mensaje(Fecha2.Mensaje, Nothing)
    End Sub
    ''' <summary>
    ''' In insert mode only, derives the monthly interest rate in TxtMoneda4 from the amount per
    ''' million entered in TxtMoneda5.
    ''' </summary>
    Private Sub TxtMoneda5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda5.Validated
        Dim Importe As Decimal
        Dim ImportParcial As Decimal
        Dim calculo1 As Decimal
        Dim calculo As Decimal
        Dim tasamensual As Decimal
        ' Both checks are needed: cmdGrabar is enabled in update mode too, but then its caption is
        ' "&Grabar Mod.", and in browse state it is disabled.
        If cmdGrabar.Enabled = True And cmdGrabar.Text = "&Grabar" Then
            If TxtMoneda5.Text.Trim <> "" Then
                Importe = CDec(TxtMoneda5.Text)
            Else
                Importe = 0
            End If
            ' Math.Round(1000000 / 12, 0) = Math.Round(83333.33…) = 83333, the amount taken away
            ' from the entered value before scaling.
            ImportParcial = Math.Round(1000000 / 12, 0)
            calculo1 = Importe - ImportParcial
            ' Annual figure: the excess over 83333 per million, times 1200. Example with 100000:
            ' 100000 - 83333 = 16667, and 1200 * 16667 / 1000000 = 20.0004.
            calculo = 1200 * calculo1 / 1000000
            ' Monthly rate rounded to 4 places; in the example, 20.0004 / 12 = 1.66670 gives
            ' 1.6667. An empty field counts as 0 and gives a negative rate.
            tasamensual = Math.Round(calculo / 12, 4)
            ' The rate goes in through TextoSQL, not Text, which is the same path AsignarDataBinds
            ' uses for loaded amounts.
            TxtMoneda4.TextoSQL(tasamensual)
        End If
    End Sub
#End Region

End Class
End Namespace
