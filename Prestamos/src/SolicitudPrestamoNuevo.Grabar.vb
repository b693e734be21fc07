' Runs the loan-application form's record cycle: it paints a diagonal gradient background from two
' color pickers, reads and writes per-form settings in an XML file beside the assembly, and
' switches between browse mode and edit mode by toggling the toolbar buttons. Nuevo and Modificar
' put the form into edit mode. Grabar validates the fields, then inserts or updates through
' sentSolicitud, choosing by the caption of the Grabar button. After a save it sets CargarDatos so
' VerificarDatos reloads the code list, then calls Nuevo or Ultimo. Record codes live in each
' TextBox's Tag, display text in its Text.
Imports System.Reflection
Imports System.ComponentModel
Imports System.IO
Imports System.Math
Imports System.Xml


Namespace Prestamos
Partial Public Class SolicitudPrestamoNuevo
    Inherits MetroFramework.Forms.MetroForm

    ''' <summary>
    ''' Shared handler for both color pickers: the repaint reads the pickers directly, while Color1
    ''' and Color2 keep the color names that _Closing later writes to the settings file.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged

        Me.Refresh()

        ' Color.Name gives the known-color name, such as "Red", and gives a hexadecimal ARGB
        ' string for colors that have no name.
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString

    End Sub

    ''' <summary>
    ''' Replaces the default background with a gradient from the top-left picker color to the
    ''' bottom-right one, drawn across the whole client area.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)

        ' LinearGradientBrush throws when the rectangle has zero width or height, as happens while
        ' the form is minimized, so the exception is swallowed and nothing is painted.
        Try

            Using b As New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
                e.Graphics.FillRectangle(b, Me.ClientRectangle)
            End Using

        Catch

        End Try

    End Sub

    ''' <summary>
    ''' F2 opens the proforma report only when a solicitud number is shown, so it does nothing on a
    ''' blank form.
    ''' </summary>
    Private Sub SolicitudPrestamoNuevo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        'abrir una ventana de informe de proformas
        If e.KeyCode = Windows.Forms.Keys.F2 Then
            If Not TextBox1.Text = "" Then
                infProforma()
            End If
        End If

    End Sub

    ''' <summary>
    ''' The gradient depends on the client size, so every resize forces a full repaint before the
    ''' codeudor grid style is rebuilt; any exception from that rebuild is ignored.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
        Try
            MakeStyleCodeudor()

        Catch ex As Exception

        End Try

    End Sub

#Region "Codigo Configuraciones"

    ''' <summary>
    ''' Applies this form's saved settings, matching each entry by its key: the bare form name sets
    ''' the window state, and the suffixes Color1, Color2, Ultimo and Nuevo set the two gradient
    ''' colors and the two startup check boxes.
    ''' </summary>
    Private Sub Configuraciones()
        Dim ensambly As System.Reflection.Assembly
        Dim archivo As String
        Dim config As IO.FileInfo

        ensambly = Reflection.Assembly.GetExecutingAssembly
        archivo = ensambly.Location

        archivo = IO.Path.GetDirectoryName(archivo)
        ' Settings are read from ElriVo.xml in the folder of the running assembly.
        config = New IO.FileInfo(archivo & "\ElriVo.xml")

        Dim xml As New Xml.XmlDocument
        xml.Load(config.FullName)

        ' Both the configuration and Usuario elements must exist, and every add element must carry
        ' key and value attributes; otherwise a null reference is thrown.
        For Each child As Xml.XmlNode In xml("configuration")("Usuario")
            If child.Name = "add" Then
                If child.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Only "1" maximizes the form; any other value, including an empty one, leaves
                    ' it in normal state.
                    If child.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If child.Attributes.GetNamedItem("key").Value = (Me.Name.ToString + "Color1") Then
                    TopLeftColor.Color = Drawing.Color.FromName(child.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If child.Attributes.GetNamedItem("key").Value = (Me.Name.ToString + "Color2") Then
                    BottomRightColor.Color = Drawing.Color.FromName(child.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If child.Attributes.GetNamedItem("key").Value = (Me.Name.ToString + "Ultimo") Then
                    ' Val turns "1" into 1, which converts to True; "0" or text that isn't numeric
                    ' gives 0, which converts to False.
                    CheckBox2.Checked = Val(child.Attributes.GetNamedItem("value").Value)
                End If
                If child.Attributes.GetNamedItem("key").Value = (Me.Name.ToString + "Nuevo") Then
                    CheckBox1.Checked = Val(child.Attributes.GetNamedItem("value").Value)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes the current settings back before the form closes, mirroring Configuraciones key by
    ''' key. Only add entries that already exist are updated, so a key missing from the file is
    ''' never created.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim ensambly As System.Reflection.Assembly
        Dim archivo As String
        Dim config As IO.FileInfo

        ensambly = Reflection.Assembly.GetExecutingAssembly
        archivo = ensambly.Location

        archivo = IO.Path.GetDirectoryName(archivo)
        config = New IO.FileInfo(archivo & "\ElriVo.xml")

        Dim xml As New Xml.XmlDocument
        xml.Load(config.FullName)

        For Each child As Xml.XmlNode In xml("configuration")("Usuario")
            If child.Name = "add" Then
                If child.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        child.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        child.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If child.Attributes.GetNamedItem("key").Value = (Me.Name.ToString + "Color1") Then
                    ' Color1 and Color2 are stored exactly as ColorChanged captured them, which
                    ' lets Configuraciones rebuild the colors with Color.FromName.
                    child.Attributes.GetNamedItem("value").Value = Color1
                End If
                If child.Attributes.GetNamedItem("key").Value = (Me.Name.ToString + "Color2") Then
                    child.Attributes.GetNamedItem("value").Value = Color2
                End If
                If child.Attributes.GetNamedItem("key").Value = (Me.Name.ToString + "Ultimo") Then
                    If CheckBox2.Checked Then
                        child.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        child.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If child.Attributes.GetNamedItem("key").Value = (Me.Name.ToString + "Nuevo") Then
                    If CheckBox1.Checked Then
                        child.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        child.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
            End If
        Next
        ' The whole document is saved, so entries that belong to other forms are written back
        ' unchanged.
        xml.Save(config.FullName)
    End Sub

#End Region

#Region "Código Salir"

    ''' <summary>
    ''' Attached with AddHandler in Texto rather than with Handles; character 27 is the Escape key,
    ''' which closes the form.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim KeyAscii As Short = Asc(e.KeyChar)

        If KeyAscii = 27 Then
            Me.Close()
        End If

    End Sub

#End Region

#Region "Código para Habilitar o Desabilitar campos"

    ''' <summary>
    ''' Browse mode: navigation and record actions are on, Grabar and Cancelar are off.
    ''' DeshabilitarBotones sets every one of these buttons to the opposite state.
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

    End Sub

    ''' <summary>
    ''' Reads the mode from cmdGrabar.Enabled, so it must run after HabilitarBotones or
    ''' DeshabilitarBotones; otherwise the two editable fields follow the previous mode.
    ''' </summary>
    Private Sub HabilitarCampos()

        If (cmdGrabar.Enabled = False) Then
            TxtMoneda4.Enabled = False
            txtPorcentaje.Enabled = False
        Else
            TxtMoneda4.Enabled = True
            txtPorcentaje.Enabled = True
        End If


    End Sub

    ''' <summary>
    ''' Edit mode: only Grabar and Cancelar stay active, so the user can't move to another record or
    ''' start a second action while editing.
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

    End Sub

#End Region

#Region "Código de Verifición de Datos"

    ''' <summary>
    ''' Refetches the company's list of solicitud codes only when CargarDatos is set, which Grabar
    ''' does after each successful save, then rebinds the controls and clears the flag so later
    ''' calls skip the query.
    ''' </summary>
    Private Sub VerificarDatos()

        If CargarDatos = True Then
            dtCodigo.Rows.Clear()
            dtCodigo = sentSolicitud.DsRecorrerCodigo(Principal.EmpCodigo)
            AsignarDataBinds()
            CargarDatos = False
        End If

    End Sub

#End Region

#Region "Código para Limpiar los campos"

    ''' <summary>
    ''' Empties every input and result label. A Tag of 0 marks "nothing selected", which is the
    ''' value that Nuevo and Modificar test for.
    ''' </summary>
    Private Sub Limpiar()
        txtPorcentaje.Text = ""
        lblPorcentaje.Text = ""
        lblPorcenSeguro.Text = ""
        lblPorcenGastosAdmi.Text = ""
        lblMontoRetirar.Text = ""
        lblCuota.Text = ""
        lblInteres.Text = ""
        lblMontoRetirar.Text = ""
        lblInteresTOTAL.Text = ""
        lblCuotaTOTAL.Text = ""

        TextBox1.Tag = 0
        TextBox3.Tag = 0

        TextBox8.Tag = 0
        TextBox8.Text = ""

        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox4.Tag = 0
        TextBox4.Text = ""
        TextBox6.Text = ""
        TextBox6.Tag = 0
        Label17.Text = ""
        TextBox9.Text = ""
        TextBox9.Tag = 0
        TextBox10.Text = ""
        TextBox10.Tag = 0
        Label27.Text = ""
        Label33.Text = ""
        Fecha1.Text = ""
        Fecha1.ResetText()
        TextBox3.Text = ""
        Label5.Text = ""
        TxtMoneda1.Text = ""
        TxtMoneda2.Text = ""
        TxtMoneda4.Text = ""
        TextBox5.Text = ""
        TxtMoneda6.Text = ""
        Label11.Text = ""
        Label7.Text = ""

        TextBox7.Text = ""

        ' Codeudor rows are cleared and the grid is unbound along with its table styles, so a new
        ' application starts with no codeudores.
        dtCodeudor.Rows.Clear()
        dgCodeudor.DataSource = Nothing
        dgCodeudor.TableStyles.Clear()

    End Sub

#End Region

#Region "Texto"

    ''' <summary>
    ''' Builds fresh code and description tables before CargarCombo runs, then sets captions, fonts,
    ''' decimals and tooltips.
    ''' </summary>
    Private Sub Texto()
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")

        CargarCombo()

        Label1.Text = "Solicitud Nº"
        Label2.Text = "Fecha"
        Label6.Text = "Cliente" & "*"
        Label8.Text = "Monto Solicitado"
        Label10.Text = "Plazo p/ Vencimiento"
        Label12.Text = "Moneda"
        Label13.Text = "Cotización"
        Label14.Text = "Relación"
        Label3.Text = "Observación"
        Label4.Text = "Codeudor" & "*"
        Label16.Text = "Tipo de Préstamo" & "*"

        Label15.Text = "* Para buscar un cliente o codeudor existente " & vbCrLf & _
            "+ Para agregar un nuevo cliente o codeudor, o modificar datos  " & vbCrLf & _
             " F1 Para visualizar los préstamos vigentes como socio y/o cliente "
        Label18.Text = "Cuotas"

        TxtMoneda3.Visible = False

        ' Four decimals on the exchange rate and on the percentage; the other amount fields keep
        ' their default precision.
        TxtMoneda2.TxtMonedaDecimales = 4

        txtPorcentaje.TxtMonedaDecimales = 4
        LinkAgregar.BackColor = BottomRightColor.Color
        LinkEliminar.BackColor = BottomRightColor.Color

        'declarar el tipo de letra para el label del asterisco
        Label15.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        'y el color tambien
        Label15.ForeColor = Color.Gray
        'declarar el tipo de letra para el numero de letra
        Label1.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)

        'declarar el tipo de letra para el numero de letra
        TextBox1.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        'y el color tambien
        TextBox1.ForeColor = Color.IndianRed

        cmdNuevo.Text = ("&Nuevo")
        cmdModificar.Text = ("&Modificar")
        cmdGrabar.Text = ("&Grabar")
        cmdCancelar.Text = ("&Cancelar")
        cmdEliminar.Text = ("&Eliminar")
        cmdBuscar.Text = ("&Buscar")
        cmdPrimero.Text = ("&Primero")
        cmdAnterior.Text = ("&Anterior")
        cmdSiguiente.Text = ("&Siguiente")
        cmdUltimo.Text = ("&Ultimo")

        CheckBox1.Text = "Nuevo"
        CheckBox2.Text = "Último"

        'Crear los mensajes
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

        ' Texto must run only once per form instance, because each call attaches one more KeyPress
        ' handler for Salir.
        AddHandler Me.KeyPress, AddressOf Salir

    End Sub

#End Region

#Region "Load"

    ''' <summary>
    ''' The table builders run before Limpiar, which clears dtCodeudor's rows, and HabilitarBotones
    ''' runs before HabilitarCampos because the latter reads cmdGrabar.Enabled.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        MakeTableDetalle()
        MakeTableDetalleNvo()
        MakeTableCodeudor()
        Principal.AsignarEventos(Me)

        ' NvaResol stays checked but hidden and disabled, so Grabar sends 1 for it unless other
        ' code changes the check box.
        NvaResol.Checked = True
        NvaResol.Visible = False
        NvaResol.Enabled = False

        Texto()
        Limpiar()
        HabilitarBotones()
        HabilitarCampos()

        ' When both startup options are checked, Nuevo wins over Ultimo; with neither checked,
        ' only the code list is loaded.
        If CheckBox1.Checked = True Then
            Nuevo()
        ElseIf CheckBox2.Checked = True Then
            Ultimo()
        Else
            VerificarDatos()
        End If


    End Sub

#End Region

#Region "Codigo de botones"

#Region "Navegación y acciones"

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

#End Region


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

#End Region

#Region "Funcion Nuevo"

    ''' <summary>
    ''' Enters edit mode and prepares a blank application, filling in the next number, today's date,
    ''' the default currency and the default loan type, amortization method and credit type.
    ''' </summary>
    Private Sub Nuevo()
        DeshabilitarBotones()
        HabilitarCampos()
        Limpiar()
        LimpiarDetalleCuota()
        Dim valor As String
        valor = sentSolicitud.UltimoNumero(Principal.EmpCodigo)
        ' The next number is the last stored number plus one; for example "41" gives 42, and an
        ' empty result gives Val("") = 0, so the first application is 1.
        TextBox1.Text = Val(valor) + 1
        Fecha1.Text = Now.ToShortDateString
        'Importe Moneda nacional
        MonedaPredeterminada()
        ' The number, TextBox8 and TxtMoneda6 are read-only while editing; Grabar unlocks them
        ' again after a successful save.
        TextBox1.ReadOnly = True
        TextBox8.ReadOnly = True
        TxtMoneda6.ReadOnly = True
        ' Takes the loan type flagged PREDETERMINADO = 1 for this company; a result of 0 means
        ' none was found, so the field stays empty and its Validated handler doesn't run.
        TextBox6.Tag = Principal.funcion.Validar_Tabla("CODTIPOPRESTAMO", "TIPOPRESTAMO", "PREDETERMINADO", CInt(1), Principal.EmpCodigo)
        If TextBox6.Tag <> 0 Then
            TextBox6.Text = Principal.funcion.Descripcion_Tabla("NUMTIPOPRESTAMO", "TIPOPRESTAMO", "CODTIPOPRESTAMO", TextBox6.Tag, Principal.EmpCodigo)
            ' The Validated handler is called directly with Nothing arguments to fill the fields
            ' that depend on the default loan type, just as if the user had entered it.
            TextBox6_Validated(Nothing, Nothing)
        End If

        ' The amortization method and the credit type use the entry with PRIORIDAD = 1 instead,
        ' under the same rule that a 0 code leaves the field empty.
        TextBox9.Tag = Principal.funcion.Validar_Tabla("CODMETODOAMORTIZACION", "METODOAMORTIZACION", "PRIORIDAD", CInt(1), Principal.EmpCodigo)
        If TextBox9.Tag <> 0 Then
            TextBox9.Text = Principal.funcion.Descripcion_Tabla("NUMMETODOAMORTIZACION", "METODOAMORTIZACION", "CODMETODOAMORTIZACION", TextBox9.Tag, Principal.EmpCodigo)
            TextBox9_Validated(Nothing, Nothing)
        End If

        TextBox10.Tag = Principal.funcion.Validar_Tabla("CODTIPOCREDITO", "TIPOCREDITO", "PRIORIDAD", CInt(1), Principal.EmpCodigo)
        If TextBox10.Tag <> 0 Then
            TextBox10.Text = Principal.funcion.Descripcion_Tabla("NUMTIPOCREDITO", "TIPOCREDITO", "CODTIPOCREDITO", TextBox10.Tag, Principal.EmpCodigo)
            TextBox10_Validated(Nothing, Nothing)
        End If
        TextBox9.Focus()

    End Sub

#End Region

#Region "Funcion Modificar"

    ''' <summary>
    ''' Blocks editing of any application that a non-deleted loan header already refers to;
    ''' otherwise it switches to edit mode in update form.
    ''' </summary>
    Private Sub Modificar()
        Dim numpres As Long
        ' The column argument carries " ELIMINADO = 0 AND CODSOLICITUD", so the lookup also
        ' filters on the deletion flag. The internal code in TextBox1.Tag is matched, and a blank
        ' Tag gives 0.
        numpres = Val(Principal.funcion.Descripcion_Tabla("ISNULL(CODPRESTAMO,0)", "PRESTAMOCABECERA", " ELIMINADO = 0  AND CODSOLICITUD", " " & Val(TextBox1.Tag) & " ", Principal.EmpCodigo))
        If Val(numpres) <> 0 Then
            Principal.Mensaje("Esta solicitud forma parte de un préstamo y no puede ser modificado!", Nothing)
            cmdNuevo.Focus()
        Else
            TextBox1.ReadOnly = True
            TextBox8.ReadOnly = True
            TxtMoneda6.ReadOnly = True
            DeshabilitarBotones()
            ' This caption is the only thing that tells Grabar to update instead of insert, so it
            ' must be set before Grabar runs and put back to "&Grabar" afterwards.
            cmdGrabar.Text = "&Grabar Mod."
            HabilitarCampos()
            TextBox6.Focus()
        End If
    End Sub

#End Region

#Region "Funcion Grabar"

    ''' <summary>
    ''' Checks the fields in a fixed order, and the first one that fails shows a message, takes the
    ''' focus and stops the save.
    ''' </summary>
    Private Sub Grabar()
        Dim resuelvas As Integer
        If TextBox1.Text.Trim = "" Then
            Principal.Mensaje("Ingrese un código", Nothing)
            TextBox1.Focus()
        ElseIf TextBox9.Text.Trim = "" Then
            Principal.Mensaje("Ingrese un Metodo de Amortización", Nothing)
            TextBox9.Focus()
        ElseIf TextBox6.Text.Trim = "" Then
            Principal.Mensaje("Ingrese un Tipo de Préstamo", Nothing)
            TextBox6.Focus()
        ElseIf TextBox10.Text.Trim = "" Then
            Principal.Mensaje("Ingrese un Tipo Credito", Nothing)
            TextBox10.Focus()
        ElseIf TextBox3.Text.Trim = "" Then
            Principal.Mensaje("Ingrese un Cliente", Nothing)
            TextBox3.Focus()
        ElseIf TxtMoneda1.Text = "" Then
            Principal.Mensaje("Ingrese un Monto", Nothing)
            TxtMoneda1.Focus()
        ElseIf Not IsNumeric(txtPorcentaje.Text) Then
            Principal.Mensaje("Ingrese el porcentaje", Nothing)
            txtPorcentaje.Focus()
        ElseIf CDec(txtPorcentaje.Text) < 0 Then
            Principal.Mensaje("El porcentaje debe ser mayor a 0", Nothing)
            txtPorcentaje.Focus()
        ElseIf Not Val(TextBox5.Text.Trim) > 0 Then
            Principal.Mensaje("Ingrese un Plazo P/ Vencimiento", Nothing)
            TextBox5.Focus()
        ElseIf Not Val(TextBox7.Text.Trim) > 0 Then
            Principal.Mensaje("Ingrese la cantidad de cuotas", Nothing)
            TextBox7.Focus()
        ElseIf dtDetalle.Rows.Count = 0 And dtDetalleNvo.Rows.Count = 0 Then
            Principal.Mensaje("No hay Detalle en la Solicitud", Nothing)
            TextBox7.Focus()
        Else

            If NvaResol.Checked Then
                resuelvas = 1
            Else
                resuelvas = 2
            End If

            Dim montosolicitud As Decimal
            ' The dots are thousands separators, so they are removed before adding the two
            ' amounts; for example "1.000.000" plus "50.000" gives 1050000.
            montosolicitud = Val(Replace(TxtMoneda1.Text, ".", "")) + Val(Replace(TxtMoneda4.Text, ".", ""))
            ' "&Grabar" means a new application that comes from Nuevo; any other caption, namely
            ' "&Grabar Mod." set by Modificar, updates the record identified by TextBox1.Tag.
            If cmdGrabar.Text = "&Grabar" Then
                If sentSolicitud.InsertarNuevo( _
                  Val(TextBox1.Text), _
                  Fecha1.FechaCadena, _
                  TextBox3.Tag, _
                  montosolicitud, _
                  TxtMoneda1.TxtMonedaBase, _
                  lblPorcentaje.Text.Replace(",", "."), _
                  TextBox5.Text, _
                  TextBox2.Text, _
                  Principal.SucCodigo, _
                  Principal.UsuCodigo, _
                  Principal.EmpCodigo, _
                  TextBox8.Tag, _
                  TxtMoneda6.TxtMonedaBase, _
                  TxtMoneda3.TxtMonedaBase, _
                  dtCodeudor, _
                  Val(TextBox6.Tag), _
       codTipoInteres, _
                  Val(TextBox7.Text), _
       ComboBox1.SelectedValue, _
       TxtMoneda4.Text, _
                                dtDetalle, _
                                dtDetalleNvo, _
                  Val(TextBox9.Tag), _
                  Val(TextBox10.Tag), _
                   resuelvas, _
                   Val(Replace(lblIva.Text, ".", "")) _
              ) Then
                    Principal.Mensaje("Registro guardado correctamente", Nothing)

                Else
                    Principal.Mensaje("El registro no se ha guardado", Nothing)
                    ' On failure the form stays in edit mode with its data intact, so the user can
                    ' correct the fields and save again.
                    Exit Sub
                End If
            Else
                If sentSolicitud.ModificarNuevo( _
                     Val(TextBox1.Tag), _
                     Val(TextBox1.Text), _
                     Fecha1.FechaCadena, _
                     TextBox3.Tag, _
                     montosolicitud, _
                     TxtMoneda1.TxtMonedaBase, _
                     lblPorcentaje.Text.Replace(",", "."), _
                     TextBox5.Text, _
                     TextBox2.Text, _
                     Principal.SucCodigo, _
                     Principal.UsuCodigo, _
                     Principal.EmpCodigo, _
                     TextBox8.Tag, _
                     TxtMoneda6.TxtMonedaBase, _
                     TxtMoneda3.TxtMonedaBase, _
                     dtCodeudor, _
                      Val(TextBox6.Tag), _
                     Val(TextBox7.Text), _
                     ComboBox1.SelectedValue, _
                     Val(Replace(TxtMoneda4.Text, ".", "")), _
                     If(dtDetalleNvo.Rows.Count > 0, dtDetalleNvo, dtDetalle), _
                     TextBox9.Tag, _
       TextBox10.Tag _
                 ) Then
                    Principal.Mensaje("Registro Modificado", Nothing)
                Else
                    Principal.Mensaje("Registro No se Modifico", Nothing)
                    Exit Sub
                End If

            End If
            ' After a successful insert or update the form goes back to browse mode, and
            ' CargarDatos makes the next VerificarDatos pick up the saved code.
            TextBox1.ReadOnly = False
            TextBox8.ReadOnly = False
            TxtMoneda6.ReadOnly = False
            HabilitarBotones()
            cmdNuevo.Focus()
            CargarDatos = True
            ' The caption is restored only here, so a failed update keeps the update form of the
            ' button for the next try.
            If cmdGrabar.Text = "&Grabar Mod." Then
                cmdGrabar.Text = "&Grabar"
            End If
            ' When "Nuevo" is checked, a new blank application starts right away; otherwise Ultimo
            ' is called, and it is Nuevo that moves the focus away from cmdNuevo.
            If CheckBox1.Checked = True Then
                Nuevo()
            Else
                Ultimo()
            End If
        End If

    End Sub

#End Region

End Class
End Namespace
