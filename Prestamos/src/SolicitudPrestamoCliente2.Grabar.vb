' Runs the loan request form: it paints the gradient background, saves per-form user settings,
' switches the buttons between browse and edit states, moves through records and hands saves and
' deletes to sentSolicitud. At load, settings are read from ElriVo.xml next to the running
' assembly, and on closing they are written back to the same file. The settings are the window
' state, both gradient colors and the Nuevo and Ultimo check boxes. Navigation moves the
' BindingContext position over dtCodigo, then AsignarDataBinds refreshes the controls. The
' CargarDatos flag controls when dtCodigo is fetched again, and Save, Cancel and Delete set it so
' the next move reloads. The cmdGrabar caption records the save mode: "&Grabar" inserts and
' "&Grabar Mod." updates.
Imports System.IO
Imports System.Reflection
Imports System.Xml

Namespace Prestamos
Partial Public Class SolicitudPrestamoCliente2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Refresh repaints the gradient with the new color. The color names are kept in Color1 and
    ''' Color2 because _Closing writes those fields, not the pickers, back to the XML file.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString()
        Color2 = BottomRightColor.Color.Name.ToString()
    End Sub

    ''' <summary>
    ''' Fills the whole client area with a diagonal gradient from the top-left picker color to the
    ''' bottom-right one. The base method is not called, so this gradient is the only background.
    ''' Any drawing exception is discarded, and the Finally block disposes the brush on both the
    ''' normal and the failing path.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim b As Brush

        Try
            b = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(b, Me.ClientRectangle)
        Catch ex As Exception
        Finally
            If Not b Is Nothing Then
                b.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The gradient is sized from ClientRectangle, so each resize repaints it. MakeStyleCodeudor is
    ''' called again, and any exception it throws is discarded so resizing is never interrupted.
    ''' </summary>
    Private Sub _Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize

        Me.Refresh()
        Try
            MakeStyleCodeudor()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reads the "add" entries under configuration/Usuario, and each key is matched exactly against
    ''' the form Name plus an optional suffix. For example, a form named F uses the keys "F",
    ''' "FColor1", "FColor2", "FUltimo" and "FNuevo". A key that is absent leaves that setting as it
    ''' was. The file must exist and contain both elements, because nothing here guards against
    ''' their absence.
    ''' </summary>
    Private Sub Configuraciones()
        Dim yourAssembly As Assembly = Assembly.GetExecutingAssembly()
        Dim tmp_Path As String = yourAssembly.Location
        Dim Path As String = tmp_Path

        Path = System.IO.Path.GetDirectoryName(tmp_Path)

        ' Uses the same path as _Closing, so the settings read here are the ones saved at the
        ' previous close.
        Dim f As New FileInfo(Path & "\ElriVo.xml") 'Archivos de Configuraciones varias

        Dim doc As New XmlDocument()

        doc.Load(f.FullName)
        For Each node As XmlNode In doc.Item("configuration").Item("Usuario")
            ' Skips any child that is not an element named "add". Each add element is expected to
            ' carry both key and value attributes.
            If node.Name = "add" Then
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' "1" maximizes the form, and any other value gives the normal window state.
                    If node.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If

                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    ' Color names are converted back with Color.FromName, which matches the
                    ' Color.Name strings that ColorChanged stores.
                    TopLeftColor.Color = Color.FromName(CType(node.Attributes.GetNamedItem("value").Value.ToString, String))
                End If

                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    BottomRightColor.Color = Color.FromName(CType(node.Attributes.GetNamedItem("value").Value.ToString, String))
                End If

                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Ultimo" Then
                    ' Val turns the text into a number, so "1" checks the box while "0" or
                    ' non-numeric text leaves it unchecked.
                    CheckBox2.Checked = Val(node.Attributes.GetNamedItem("value").Value) <> 0
                End If

                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Nuevo" Then
                    CheckBox1.Checked = Val(node.Attributes.GetNamedItem("value").Value) <> 0
                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirrors Configuraciones and changes only the values of add entries that already exist. A
    ''' form whose keys are not in the file therefore keeps nothing, because no new nodes are
    ''' created.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim yourAssembly As Assembly = Assembly.GetExecutingAssembly()
        Dim tmp_Path As String = yourAssembly.Location
        Dim Path As String = tmp_Path

        Path = System.IO.Path.GetDirectoryName(tmp_Path)

        Dim f As New FileInfo(Path & "\ElriVo.xml") 'Archivos de Configuraciones varias

        Dim doc As New XmlDocument()

        doc.Load(f.FullName)
        For Each node As XmlNode In doc.Item("configuration").Item("Usuario")
            If node.Name = "add" Then
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Only Maximized is saved as "1". Minimized is saved as "0", the same as
                    ' Normal.
                    If Me.WindowState = FormWindowState.Maximized Then
                        node.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        node.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If

                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    ' Writes whatever Color1 and Color2 hold at close time. ColorChanged is the
                    ' only code shown that sets them.
                    node.Attributes.GetNamedItem("value").Value = Color1
                End If

                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    node.Attributes.GetNamedItem("value").Value = Color2
                End If

                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Ultimo" Then
                    If CheckBox2.Checked = True Then
                        node.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        node.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If

                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Nuevo" Then
                    If CheckBox1.Checked = True Then
                        node.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        node.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
            End If
        Next
        ' Rewrites the whole file, including entries that belong to other forms, which were loaded
        ' and are saved unchanged.
        doc.Save(f.FullName)
    End Sub

    ''' <summary>
    ''' Attached to KeyPress by Texto. Character code 27 is Escape, which closes the form and so
    ''' triggers _Closing.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) 'Funcion para activar el ESC para salir
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Browse state: every command is available except Grabar and Cancelar. DeshabilitarBotones
    ''' sets the exact opposite.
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
    ''' Edit state, entered by Nuevo and Modificar: only Grabar and Cancelar stay available, so the
    ''' user cannot navigate away while editing.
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
    ''' <summary>
    ''' dtCodigo is fetched again only when CargarDatos is set, and the flag is then cleared.
    ''' Repeated navigation reuses the cached table until Grabar, Cancelar or Eliminar sets the flag
    ''' again.
    ''' </summary>
    Private Sub VerificarDatos()
        If CargarDatos = True Then
            dtCodigo.Rows.Clear()
            dtCodigo = sentSolicitud.DsRecorrerCodigo(EmpCodigo)
            AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub

    ''' <summary>
    ''' Besides clearing the text, sets the Tag keys to 0. Eliminar relies on TextBox1.Tag being 0
    ''' to know that no record is loaded.
    ''' </summary>
    Private Sub Limpiar()
        Me.txtGastosAdministrativos.Text = ""
        Me.txtPorcentaje.Text = ""
        Me.lblPorcentaje.Text = ""
        Me.lblSaldo.Text = ""
        Me.lblInteres.Text = ""
        Me.lblCuota.Text = ""
        Me.lblSaldoTOTAL.Text = ""
        Me.lblInteresTOTAL.Text = ""
        Me.lblCuotaTOTAL.Text = ""
        Me.lblIVATOTAL.Text = ""
        Me.TextBox1.Tag = 0
        Me.TextBox3.Tag = 0
        Me.TextBox8.Tag = 0

        Me.TextBox8.Text = ""
        Me.TextBox1.Text = ""
        Me.TextBox2.Text = ""
        Me.TextBox4.Tag = 0
        Me.TextBox4.Text = ""
        Me.TextBox6.Text = ""
        Me.TextBox6.Tag = 0
        Me.Label17.Text = ""
        Me.Fecha1.Text = ""
        Me.Fecha1.ResetText()
        Me.TextBox3.Text = ""
        Me.Label5.Text = ""
        Me.TxtMoneda1.Text = ""
        Me.TxtMoneda2.Text = ""
        Me.TextBox5.Text = ""
        Me.TxtMoneda6.Text = ""
        Me.Label11.Text = ""
        Me.Label7.Text = ""
        Me.TextBox7.Text = ""
        ' Index 1 requires at least two combo items. _Load therefore calls Texto, which runs
        ' CargarCombo, before calling Limpiar.
        Me.ComboBox1.SelectedIndex = 1


        ' Empties the codeudor table and detaches the grid, so a new request starts with no
        ' codeudores.
        dtCodeudor.Rows.Clear()
        dgCodeudor.DataSource = Nothing
        dgCodeudor.TableStyles.Clear()

    End Sub
    ''' <summary>
    ''' Creates dtCodigo and dtDescripcion, so it must run before VerificarDatos or the navigation
    ''' methods use them.
    ''' </summary>
    Private Sub Texto()
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")


        CargarCombo()

        Label1.Text = "Solicitud Nº"
        Label2.Text = "Fecha"
        Label6.Text = "Cliente*"
        Label8.Text = "Monto Solicitado"
        Label10.Text = "Plazo p/ Vencimiento"
        Label12.Text = "Moneda"
        Label13.Text = "Cotización"
        Label14.Text = "Relación"
        Label3.Text = "Observación"
        Label4.Text = "Codeudor*"
        Label16.Text = "Tipo de Préstamo*"
        Label15.Text = "* Para buscar un cliente o codeudor existente " & Chr(13) & Chr(10) _
        & "+ Para agregar un nuevo cliente o codeudor, o modificar datos  " & Chr(13) & Chr(10) _
        & " F1 Para visualizar los préstamos vigentes como socio y/o cliente "

        Label18.Text = "Cuotas"

        TxtMoneda3.Visible = False

        ' Shows four decimals for the exchange rate and the percentage.
        TxtMoneda2.TxtMonedaDecimales = 4 'Muestra siempre 4 numeros despues de la coma

        txtPorcentaje.TxtMonedaDecimales = 4 'Muestra siempre 4 numeros despues de la coma

        ' The link colors are copied once here. Changing the bottom-right color later does not
        ' update them.
        LinkAgregar.BackColor = BottomRightColor.Color
        LinkEliminar.BackColor = BottomRightColor.Color

        Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8, FontStyle.Regular)

        Label15.ForeColor = Color.Gray
        Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12, FontStyle.Bold)

        TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TextBox1.ForeColor = Color.IndianRed


        'textos publicables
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

        CheckBox1.Text = "Nuevo"
        CheckBox2.Text = "Último"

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

        ' Texto runs once, from _Load. A second call would attach Salir again, and Escape would
        ' then be handled twice.
        AddHandler Me.KeyPress, AddressOf Salir

    End Sub
    ''' <summary>
    ''' The order matters: tables and texts first, then Limpiar, then Configuraciones so the check
    ''' boxes show the saved state. The browse buttons are set next. Finally, Nuevo takes priority
    ''' over Ultimo, and if neither box is checked the current data is loaded.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        MakeTableDetalle()
        MakeTableCodeudor()

        AsignarEventos(Me)
        Texto()
        Limpiar()
        Configuraciones()
        HabilitarBotones()
        If CheckBox1.Checked Then
            Nuevo()
        Else
            If CheckBox2.Checked Then
                Ultimo()
            Else
                VerificarDatos()

            End If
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
    Private Sub Nuevo()
        DeshabilitarBotones()
        Limpiar()
        Dim strCodigo As String
        ' The next number is the last one plus 1. For example, "57" gives 58, and an empty result
        ' gives Val 0, so the first number is 1.
        strCodigo = sentSolicitud.UltimoNumero(EmpCodigo)
        Me.TextBox1.Text = Val(strCodigo) + 1
        Me.Fecha1.Text = Now.ToShortDateString

        MonedaPredeterminada()

        Me.TextBox1.ReadOnly = True
        Me.TextBox8.ReadOnly = True
        Me.TxtMoneda6.ReadOnly = True

        '**Sentencia SQL para levantar el tipo de préstamo predeterminado.

        Dim Predeterminado As Long

        ' A result of 0 means no default loan type was found, so the type fields stay blank as
        ' Limpiar left them.
        Predeterminado = funcion.Validar_Tabla("CODTIPOPRESTAMO", "TIPOPRESTAMO", "PREDETERMINADO", 1, EmpCodigo)

        If Predeterminado <> 0 Then
            Me.TextBox6.Tag = Predeterminado
            Me.TextBox6.Text = funcion.Descripcion_Tabla("NUMTIPOPRESTAMO", "TIPOPRESTAMO", "CODTIPOPRESTAMO", Predeterminado, EmpCodigo)
            Me.Label17.Text = funcion.Descripcion_Tabla("DESTIPOPRESTAMO", "TIPOPRESTAMO", "CODTIPOPRESTAMO", Predeterminado, EmpCodigo)
        End If

        Me.Fecha1.Focus()

    End Sub
    Private Sub Modificar()
        Dim Result As Long

        ' Looks for a loan header that is not deleted and is linked to this request's code in
        ' TextBox1.Tag. The condition text and the value are joined into the lookup, and any
        ' nonzero loan code blocks editing.
        Result = Val(funcion.Descripcion_Tabla("ISNULL(CODPRESTAMO,0)", "PRESTAMOCABECERA", " ELIMINADO = 0  AND CODSOLICITUD", " " & Val(TextBox1.Tag) & " ", EmpCodigo))

        If Val(Result) <> 0 Then
            Mensaje("Esta solicitud forma parte de un préstamo y no puede ser modificado!", Nothing)
            Me.cmdNuevo.Focus()
        Else
            Me.TextBox1.ReadOnly = True
            Me.TextBox8.ReadOnly = True
            Me.TxtMoneda6.ReadOnly = True
            DeshabilitarBotones()
            ' The changed caption is the only marker that tells Grabar to update instead of
            ' insert.
            cmdGrabar.Text = "&Grabar Mod."
            Me.TextBox6.Focus()
        End If
    End Sub
    Private Sub Grabar()

        ' Checks the fields in order, and the first invalid one gets focus while nothing is saved.
        ' Text fields must not be blank, the percentage must be numeric and above 0, and the term
        ' and the number of installments must be above 0.
        If Me.TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese un código", Nothing)
            Me.TextBox1.Focus()
        ElseIf Me.TextBox6.Text.Trim = "" Then
            Mensaje("Ingrese un Tipo de Préstamo", Nothing)
            Me.TextBox6.Focus()
        ElseIf Me.TextBox3.Text.Trim = "" Then
            Mensaje("Ingrese un Cliente", Nothing)
            Me.TextBox3.Focus()
        ElseIf Me.TxtMoneda1.Text = "" Then
            Mensaje("Ingrese un Importe", Nothing)
            Me.TxtMoneda1.Focus()
        ElseIf Not IsNumeric(Me.txtPorcentaje.Text) Then
            Mensaje("Ingrese el porcentaje", Nothing)
            Me.txtPorcentaje.Focus()
        ElseIf CDec(Me.txtPorcentaje.Text) <= 0 Then
            Mensaje("El porcentaje debe ser mayor a 0", Nothing)
            Me.txtPorcentaje.Focus()

        ElseIf Val(TextBox5.Text.Trim) <= 0 Then
            Mensaje("Ingrese un Plazo P/ Vencimiento", Nothing)
            Me.TextBox5.Focus()
        ElseIf Val(TextBox7.Text.Trim) <= 0 Then
            Mensaje("Ingrese la cantidad de cuotas", Nothing)
            Me.TextBox7.Focus()

        Else
            ' The caption chooses the mode. An insert sends the new number, and an update also
            ' sends the original key from TextBox1.Tag.
            If cmdGrabar.Text = "&Grabar" Then
                ' The label percentage is sent with a dot as its decimal separator, so "2,5"
                ' becomes "2.5".
                If sentSolicitud.Insertar(Val(Me.TextBox1.Text), Fecha1.FechaCadena, CLng(Me.TextBox3.Tag), TxtMoneda1.TxtMonedaBase, Me.lblPorcentaje.Text.Replace(",", "."), CLng(Me.TextBox5.Text), Me.TextBox2.Text, SucCodigo, UsuCodigo, EmpCodigo, CLng(Me.TextBox8.Tag), TxtMoneda6.TxtMonedaBase, Me.TxtMoneda3.TxtMonedaBase, dtCodeudor, Val(Me.TextBox6.Tag), Val(Me.TextBox7.Text), Me.ComboBox1.SelectedValue, Me.txtGastosAdministrativos.TxtMonedaBase) Then
                    Mensaje("Registro guardado correctamente", Nothing)
                Else
                    Mensaje("El registro no se ha guardado", Nothing)
                    ' On failure the form stays in edit state with the data intact, so the user
                    ' can correct it and save again.
                    Exit Sub
                End If
            Else
                If sentSolicitud.Modificar(Val(Me.TextBox1.Tag), Val(Me.TextBox1.Text), Fecha1.FechaCadena, CLng(Me.TextBox3.Tag), TxtMoneda1.TxtMonedaBase, Me.lblPorcentaje.Text.Replace(",", "."), CLng(Me.TextBox5.Text), Me.TextBox2.Text, SucCodigo, UsuCodigo, EmpCodigo, CLng(Me.TextBox8.Tag), TxtMoneda6.TxtMonedaBase, Me.TxtMoneda3.TxtMonedaBase, dtCodeudor, Val(Me.TextBox6.Tag), Val(Me.TextBox7.Text), Me.ComboBox1.SelectedValue, Me.txtGastosAdministrativos.TxtMonedaBase) Then
                    Mensaje("Registro Modificado", Nothing)
                Else
                    Mensaje("Registro No se Modifico", Nothing)
                    Exit Sub
                End If
            End If
            Me.TextBox1.ReadOnly = False
            Me.TextBox8.ReadOnly = False
            Me.TxtMoneda6.ReadOnly = False
            HabilitarBotones()
            Me.cmdNuevo.Focus()
            ' The flag is set before the Nuevo or Ultimo call below, so Ultimo reloads dtCodigo
            ' and the saved record is included.
            CargarDatos = True
            If cmdGrabar.Text = "&Grabar Mod." Then
                cmdGrabar.Text = "&Grabar"
            End If

            If Me.CheckBox1.Checked = True Then
                Nuevo()
            Else
                Ultimo()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns to browse state and marks the data for reload. When cancelling a modification, only
    ''' the caption is reset and the displayed values remain. When cancelling a new record, the form
    ''' is cleared and the current data is loaded again.
    ''' </summary>
    Private Sub Cancelar()
        Me.TextBox1.ReadOnly = False
        Me.TextBox8.ReadOnly = False
        Me.TxtMoneda6.ReadOnly = False
        HabilitarBotones()
        Me.cmdNuevo.Focus()
        CargarDatos = True
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        Else
            Limpiar()
            VerificarDatos()
        End If
    End Sub
    Private Sub Eliminar()
        ' A Tag of 0 means no stored record is loaded, so nothing is deleted and no confirmation
        ' is shown.
        If Val(TextBox1.Tag) <> 0 Then 'Código
            Dim msg As New frmMensaje
            msg.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
            msg.ShowDialog()
            ' Only an explicit Yes in the confirmation dialog continues.
            If msg.DialogResult = System.Windows.Forms.DialogResult.Yes Then
                If sentSolicitud.Eliminar(TextBox1.Tag, Val(Me.TextBox1.Text), Fecha1.FechaCadena, Me.TextBox3.Tag, Me.TxtMoneda1.TxtMonedaBase, Me.TextBox5.Text, UsuCodigo, EmpCodigo, SucCodigo, Me.TextBox8.Tag, Me.TxtMoneda6.TxtMonedaBase, Me.TxtMoneda3.TxtMonedaBase) Then
                    ' After a successful delete, the form is cleared and dtCodigo is forced to
                    ' reload so the deleted row disappears from navigation.
                    Limpiar()
                    CargarDatos = True
                    VerificarDatos()
                    Mensaje("Registro Eliminado", Nothing)
                Else
                    Mensaje("Registro no fue Eliminado", Nothing)
                End If
            End If
        End If
        Me.cmdNuevo.Focus()
    End Sub
    ''' <summary>
    ''' Each move first calls VerificarDatos so that a pending reload happens before the position
    ''' changes. Afterwards AsignarDataBinds shows the current row.
    ''' </summary>
    Private Sub Primero()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = 0
        AsignarDataBinds()
    End Sub
    Private Sub Anterior()
        VerificarDatos()
        ' The binding manager clamps the position, so moving back from the first row stays at row
        ' 0.
        Me.BindingContext(dtCodigo).Position -= 1
        AsignarDataBinds()
    End Sub
    Private Sub Siguiente()
        VerificarDatos()
        ' Likewise, moving past the last row stays on the last row.
        Me.BindingContext(dtCodigo).Position += 1
        AsignarDataBinds()
    End Sub
    Private Sub Ultimo()
        VerificarDatos()
        ' Count - 1 is the last row. For example, 10 rows give position 9.
        Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
        AsignarDataBinds()
    End Sub
    Private Sub Buscar()
        ' Opens a search over non-deleted requests joined with their clients for this company. It
        ' shows client name, request number, the amount rounded to the currency's decimals and the
        ' date, and returns CODSOLICITUD through Campo_clave_tablas.
        MdBuscador.Buscar_Tabla("PRESTAMOSOLICITUD ASD INNER JOIN PRESTAMOCLIENTE ASO ON ASD.CODCLIENTE = ASO.CODCLIENTE", "RTRIM(RTRIM(ASO.APELLIDO)+' '+RTRIM(ASO.NOMBRE))", "CODSOLICITUD", _
                        "CONVERT(VARCHAR(18),NUMSOLICITUD)", "Buscar Solicitud", "ASD.ELIMINADO = 0 AND ASD.CODEMPRESA = ", "", "", "ROUND(ASD.IMPORTE, " & TxtMoneda1.TxtMonedaDecimales & ")", "Importe", "CONVERT(VARCHAR(10), ASD.FECHASOLICITUD, 103)", "Fecha", "", "", "", "", "")

        ' A key of 0 means nothing was selected, so the form is left unchanged. Otherwise the key
        ' is stored in TextBox1.Tag for Modificar and Eliminar, and the record is bound.
        If CDbl(MdBuscador.Campo_clave_tablas) <> 0 Then
            TextBox1.Tag = MdBuscador.Campo_clave_tablas
            AsignarDataBindsBuscar(CLng(MdBuscador.Campo_clave_tablas))
        End If
    End Sub
    ''' <summary>
    ''' Removes every binding from the form and its data controls. WinForms refuses to add a second
    ''' binding for the same control property, so clearing first allows them to be bound again.
    ''' </summary>
    Private Sub LimpiarDatabinds()
        Me.DataBindings.Clear()

        Me.txtGastosAdministrativos.DataBindings.Clear()
        Me.TextBox1.DataBindings.Clear()
        Me.Fecha1.DataBindings.Clear()
        Me.TextBox2.DataBindings.Clear()
        Me.TextBox3.DataBindings.Clear()
        Me.Label5.DataBindings.Clear()
        Me.TxtMoneda1.DataBindings.Clear()
        Me.txtPorcentaje.DataBindings.Clear()
        Me.TxtMoneda3.DataBindings.Clear()
        Me.TxtMoneda6.DataBindings.Clear()
        Me.TextBox5.DataBindings.Clear()
        Me.TextBox8.DataBindings.Clear()
        Me.Label11.DataBindings.Clear()
        Me.TextBox6.DataBindings.Clear()
        Me.Label17.DataBindings.Clear()
        Me.TextBox7.DataBindings.Clear()
        Me.ComboBox1.DataBindings.Clear()

    End Sub
End Class
End Namespace
