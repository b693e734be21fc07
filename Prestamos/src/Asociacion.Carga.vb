' Edits an association record in a form that paints a diagonal gradient background and keeps
' per-form settings in ElriVo.xml next to the executable. The settings are window maximized state,
' the two gradient colors and two startup checkboxes. _Load runs Texto (captions and empty
' tables), Limpiar (blank fields plus default currency) and Configuraciones (saved settings),
' switches the buttons to browse mode, and then lets the checkboxes choose between Nuevo, Ultimo
' or VerificarDatos. _Closing writes the current settings back into the same XML entries. The
' toolbar toggles between browse mode (HabilitarBotones) and edit mode (DeshabilitarBotones), and
' each section button shows one panel and hides the rest.
Imports System.IO
Imports System.Xml

Namespace Prestamos
Partial Public Class Asociacion
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Repaints with the new gradient and caches both colors as Color.Name strings in
    ''' Color1/Color2, which _Closing saves and Configuraciones later restores through
    ''' Color.FromName.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString

    End Sub


    ''' <summary>
    ''' Fills the whole client area top-left to bottom-right with a gradient between the two picker
    ''' colors. LinearGradientBrush throws on an empty rectangle, such as a zero-size client area,
    ''' so the empty Catch skips painting in that case and Finally still disposes any brush that was
    ''' created.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim b As Brush = Nothing
        Try
            b = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(b, Me.ClientRectangle)
        Catch
        Finally
            If b IsNot Nothing Then b.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The gradient is stretched over the client rectangle, so a resize must repaint everything;
    ''' otherwise only newly exposed strips would be redrawn with the new geometry.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml from the folder of the executing assembly. Doc.Load is not guarded, so a
    ''' missing or malformed file throws here. Every "add" element under Usuario must carry both key
    ''' and value attributes, because GetNamedItem returns Nothing for an absent attribute.
    ''' </summary>
    Private Sub Configuraciones()
        ' The settings file is looked up beside the executing assembly, not in the current
        ' directory.
        Dim StrDirWork As String = System.Reflection.Assembly.GetExecutingAssembly.Location
        Dim Directorio As String = StrDirWork
        Directorio = Path.GetDirectoryName(StrDirWork)
        Dim Info As New FileInfo(Directorio + "\ElriVo.xml")
        Dim Doc As New XmlDocument()
        Dim ElementoLista As XmlNode
        Doc.Load(Info.FullName)
        ' The XmlNode indexer returns the first child element with that name; only entries under
        ' configuration/Usuario are read.
        For Each ElementoLista In Doc("configuration")("Usuario")
            If ElementoLista.Name = "add" Then
                ' Keys are built from the form's Name: with Name "Asociacion" the entries are
                ' "Asociacion" (window state), "AsociacionColor1", "AsociacionColor2",
                ' "AsociacionUltimo" and "AsociacionNuevo"; other keys are ignored.
                If ElementoLista.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Only the exact string "1" maximizes; "0", blank or any other text gives a
                    ' normal window.
                    If ElementoLista.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
                    Else
                        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
                    End If
                End If
                If ElementoLista.Attributes.GetNamedItem("key").Value = Me.Name.ToString() & "Color1" Then
                    Me.TopLeftColor.Color = System.Drawing.Color.FromName(ElementoLista.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If ElementoLista.Attributes.GetNamedItem("key").Value = Me.Name.ToString() & "Color2" Then
                    Me.BottomRightColor.Color = System.Drawing.Color.FromName(ElementoLista.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If ElementoLista.Attributes.GetNamedItem("key").Value = Me.Name.ToString() & "Ultimo" Then
                    ' Val reads the leading number and the Double converts to Boolean as nonzero =
                    ' True, so "1" checks the box and "0" or non-numeric text clears it.
                    CheckBox2.Checked = Val(ElementoLista.Attributes.GetNamedItem("value").Value)
                End If
                If ElementoLista.Attributes.GetNamedItem("key").Value = Me.Name.ToString() & "Nuevo" Then
                    CheckBox1.Checked = Val(ElementoLista.Attributes.GetNamedItem("value").Value)
                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' Loads the same file Configuraciones reads and overwrites values only for keys already
    ''' present; no entries are added, so a key missing from the file is never saved. Doc.Load is
    ''' unguarded here too, so a missing or malformed file throws while the form is closing.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim StrDirWork As String = System.Reflection.Assembly.GetExecutingAssembly.Location
        Dim Directorio As String = StrDirWork
        Directorio = Path.GetDirectoryName(StrDirWork)
        Dim Info As New FileInfo(Directorio + "\ElriVo.xml")
        Dim Doc As New XmlDocument()
        Dim ElementoLista As XmlNode
        Doc.Load(Info.FullName)
        For Each ElementoLista In Doc("configuration")("Usuario")
            If ElementoLista.Name = "add" Then
                If ElementoLista.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' A minimized window is stored as "0", so it reopens normal rather than
                    ' minimized.
                    If Me.WindowState = System.Windows.Forms.FormWindowState.Maximized Then
                        ElementoLista.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        ElementoLista.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If ElementoLista.Attributes.GetNamedItem("key").Value = Me.Name.ToString() & "Color1" Then
                    ElementoLista.Attributes.GetNamedItem("value").Value = Color1
                End If
                If ElementoLista.Attributes.GetNamedItem("key").Value = Me.Name.ToString() & "Color2" Then
                    ElementoLista.Attributes.GetNamedItem("value").Value = Color2
                End If
                If ElementoLista.Attributes.GetNamedItem("key").Value = Me.Name.ToString() & "Ultimo" Then
                    If CheckBox2.Checked = True Then
                        ElementoLista.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        ElementoLista.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If ElementoLista.Attributes.GetNamedItem("key").Value = Me.Name.ToString() & "Nuevo" Then
                    If CheckBox1.Checked = True Then
                        ElementoLista.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        ElementoLista.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
            End If

        Next
        ' Rewrites the whole file, preserving every entry that did not match this form's keys.
        Doc.Save(Info.FullName)
    End Sub

#End Region
    ''' <summary>
    ''' Attached to KeyPress in Texto. Asc of the Esc character is 27, which equals Keys.Escape, so
    ''' pressing Esc closes the form.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim tecla As Short
        tecla = Asc(e.KeyChar)

        If tecla = System.Windows.Forms.Keys.Escape Then
            Me.Close()
        End If
    End Sub


    ''' <summary>
    ''' Browse mode: everything except Grabar and Cancelar is enabled. This is the exact complement
    ''' of DeshabilitarBotones, button by button.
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
    ''' Edit mode: only Grabar and Cancelar stay usable, so navigation, search or delete cannot run
    ''' while a record is being entered.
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
    End Sub

    ''' <summary>
    ''' Reloads codes only while the CargarDatos flag is set, then clears it so later calls do
    ''' nothing until something sets it again. dtCodigo must already exist, which Texto guarantees
    ''' by running first in _Load. The table is replaced with the company's codes before
    ''' AsignarDataBinds rebinds the controls.
    ''' </summary>
    Private Sub VerificarDatos()
        If CargarDatos = True Then
            dtCodigo.Rows.Clear()
            dtCodigo = sentAsociacion.DsRecorrerCodigo(Principal.EmpCodigo)
            AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub

    ''' <summary>
    ''' Returns the form to a blank state: text, labels, dates and account boxes are reset, only
    ''' Panel0 is shown, and the default currency and its decimals are reloaded. TextBox1.Tag is set
    ''' to 0 alongside clearing the code text.
    ''' </summary>
    Private Sub Limpiar()
        TextBox1.Tag = 0
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox5.Text = ""
        TextBox9.Text = ""
        TextBox10.Text = ""
        TextBox11.Text = ""
        TextBox12.Text = ""
        TextBox13.Text = ""
        TextBox14.Text = ""
        TextBox16.Text = ""
        TextBox17.Text = ""
        TextBox20.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox6.Text = ""
        TextBox7.Text = ""
        TextBox8.Text = ""
        TxtMoneda1.Text = ""
        TxtMoneda2.Text = ""
        TxtMoneda3.Text = ""
        TxtMoneda4.Text = ""
        TxtMoneda5.Text = ""
        Fecha1.ResetText()
        Fecha2.ResetText()
        Fecha3.ResetText()
        Label14.Text = ""
        Label21.Text = ""
        Label25.Text = ""
        Label34.Text = ""
        Label51.Text = ""
        Label57.Text = ""
        Label59.Text = ""
        Label61.Text = ""
        Label65.Text = ""
        Label67.Text = ""
        Label69.Text = ""
        Label71.Text = ""
        Label16.Text = ""
        Label41.Text = ""
        Label43.Text = ""
        Label46.Text = ""
        Label24.Text = ""
        Label25.Text = ""
        Label34.Text = ""
        Label4.Text = ""
        Label51.Text = ""
        Label52.Text = ""
        Label54.Text = ""
        TxtConta2.Reset = True
        TxtConta3.Reset = True
        TxtConta4.Reset = True
        TxtConta5.Reset = True
        TxtConta6.Reset = True
        TxtConta7.Reset = True
        Panel0.Visible = True
        Panel1.Visible = False
        Panel2.Visible = False
        Panel3.Visible = False
        Panel4.Visible = False
        Panel5.Visible = False
        Panel6.Visible = False
        ' TextBox3 was just cleared above, so MonedaPredeterminada's empty-text check reliably
        ' detects a missing default currency.
        MonedaPredeterminada()
        DecimalMoneda()

    End Sub

    ''' <summary>
    ''' Creates the two data tables that VerificarDatos and data binding depend on, so it has to run
    ''' before them.
    ''' </summary>
    Private Sub Texto()
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")

        'Identificacion
        Label1.Text = "Código"
        Label2.Text = "Descripción"
        Label3.Text = "Fecha de Aniversario"
        Label5.Text = "RUC"
        Label7.Text = "Dirección actual"
        Label9.Text = "E-mail"
        Label10.Text = "Web Site"
        Label12.Text = "% Descuento"
        Label13.Text = "Cobrador*"
        Label19.Text = "Vendedor*"
        ' The collector and seller captions and boxes are hidden right after being labeled.
        Label13.Visible = False
        Label19.Visible = False
        TextBox13.Visible = False
        TextBox14.Visible = False

        'Ubicacion
        Label20.Text = "Departamento*"
        Label49.Text = "Ciudad*"
        Label53.Text = "Zona*"

        'Prestamos
        Label22.Text = "Teléfono"
        Label26.Text = "Límite de Crédito"
        Label27.Text = "% Bonificación"
        Label28.Text = "Firmas Autorizadas"
        Label29.Text = "% Comisión"
        Label30.Text = "Fecha de Ingreso"
        Label33.Text = "Intereses a Vencer*"
        Label45.Text = "Intereses Cobrados*"
        Label44.Text = "Bonificación Pagada*"
        Label42.Text = "Documentos a Devengar*"
        Label47.Text = "Deudores Varios*"
        Label15.Text = "Moneda"
        Label35.Text = "Fax"
        Label31.Text = "Contacto"
        Label36.Text = "Fecha de Cierre"
        Label37.Text = "Cliente*"
        Label39.Text = "Dias de Cobro de Planilla"
        Label40.Text = "al"

        'Contabilidad
        CheckBox1.Text = "Nuevo"
        CheckBox2.Text = "Último"

        'Ahorros
        Label50.Text = "RUC"
        Label56.Text = "E-mail"
        Label58.Text = "Web Site"
        Label60.Text = "Teléfono"
        Label64.Text = "Fax"
        Label66.Text = "Dirección"
        Label68.Text = "Fecha de Aniversario"
        Label70.Text = "Fecha de Ingreso"
        Label6.Text = "Fecha de Cierre"


        ' TxtMoneda1's decimals set here are overwritten by DecimalMoneda each time Limpiar runs.
        TxtMoneda1.TxtMonedaDecimales = Principal.CANDECIMALESCANTIDAD
        TxtMoneda2.TxtMonedaDecimales = Principal.CANDECIMALESCANTIDAD
        TxtMoneda3.TxtMonedaDecimales = Principal.CANDECIMALESCANTIDAD

        'Botones
        Me.cmdNuevo.Text = "&Nuevo"
        cmdModificar.Text = "&Modificar"
        cmdGrabar.Text = "&Grabar"
        cmdCancelar.Text = "&Cancelar"
        cmdEliminar.Text = "&Eliminar"
        cmdBuscar.Text = "&Buscar"
        cmdPrimero.Text = "&Primero"
        cmdAnterior.Text = "&Anterior"
        cmdSiguiente.Text = "&Siguiente"
        cmdUltimo.Text = "&Ultimo"
        Tool1.SetToolTip(Me.cmdNuevo, "Crea un registro nuevo")
        Tool1.SetToolTip(Me.cmdModificar, "Modifica un registro")
        Tool1.SetToolTip(Me.cmdGrabar, "Graba los datos introducidos")
        Tool1.SetToolTip(Me.cmdCancelar, "Cancela la acción actual")
        Tool1.SetToolTip(Me.cmdEliminar, "Elimina un registro")
        Tool1.SetToolTip(Me.cmdPrimero, "Se ubica en el primer registro")
        Tool1.SetToolTip(Me.cmdAnterior, "Se ubica en el registro anterior al actual")
        Tool1.SetToolTip(Me.cmdSiguiente, "Se ubica en el siguiente registro al actual")
        Tool1.SetToolTip(Me.cmdUltimo, "Se ubica en el último registro")
        Tool1.SetToolTip(Me.cmdBuscar, "Busca registros")

        ' Subscribed here rather than with Handles; Texto runs once per load, and a second call
        ' would attach Salir twice.
        AddHandler Me.KeyPress, AddressOf Salir

    End Sub

    ''' <summary>
    ''' Reads the DECIMALES column of MONEDA for currency number Principal.MONEDA1 in the current
    ''' company. The stored count only acts as a switch: 0 gives whole amounts, and any other value,
    ''' for example 2 or 3, applies the global amount decimals Principal.CANDECIMALESIMPORTE.
    ''' </summary>
    Private Sub DecimalMoneda()
        Dim mon As Integer
        mon = Principal.funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "NUMMONEDA", Principal.MONEDA1, Principal.EmpCodigo)
        If mon = 0 Then
            TxtMoneda1.TxtMonedaDecimales = 0
        Else
            TxtMoneda1.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        End If
    End Sub

    ''' <summary>
    ''' Takes the first row of the default-currency query: Tag gets the currency code, Text the
    ''' currency number and Label16 the description. An empty result makes Rows(0) throw, the Catch
    ''' swallows it, and Finally finds TextBox3 still blank and shows a message asking for a default
    ''' currency.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Try
            Dim dtMoneda As New DataTable
            dtMoneda = Principal.funcion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", Principal.EmpCodigo, "PRIORIDAD").Tables("Table")
            TextBox3.Tag = dtMoneda.Rows(0)("CODMONEDA")
            TextBox3.Text = dtMoneda.Rows(0)("NUMMONEDA")
            Label16.Text = dtMoneda.Rows(0)("DESMONEDA")
        Catch
        Finally
            If TextBox3.Text = "" Then
                Principal.Mensaje("No existe una moneda predeterminada, por favor ingrese una", Nothing)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' AsignarEventos is applied to the form and to each panel, so the panel controls are covered
    ''' as well as the form's direct children.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Principal.AsignarEventos(Me)
        Principal.AsignarEventos(Panel0)
        Principal.AsignarEventos(Panel1)
        Principal.AsignarEventos(Panel2)
        Principal.AsignarEventos(Panel3)
        Principal.AsignarEventos(Panel4)
        Principal.AsignarEventos(Panel5)
        Principal.AsignarEventos(Panel6)


        'Carga Inical
        Texto()
        Limpiar()
        Configuraciones()
        HabilitarBotones()

        ' Nuevo takes priority when both checkboxes are checked; with neither checked the form
        ' just loads the code table.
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

    ''' <summary>
    ''' Each section button shows one of Panel0–Panel5 and hides the others; Panel6 is untouched
    ''' here and only hidden by Limpiar and Nuevo.
    ''' </summary>
    Private Sub cmdVistaPrevia_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdVistaPrevia.Click
        Panel0.Visible = True
        Panel1.Visible = False
        Panel2.Visible = False
        Panel3.Visible = False
        Panel4.Visible = False
        Panel5.Visible = False
    End Sub

    Private Sub cmdIdentificacion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdIdentificacion.Click
        Panel0.Visible = False
        Panel1.Visible = True
        Panel2.Visible = False
        Panel3.Visible = False
        Panel4.Visible = False
        Panel5.Visible = False
    End Sub

    Private Sub cmdObservacion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdObservacion.Click
        Panel0.Visible = False
        Panel1.Visible = False
        Panel2.Visible = False
        Panel3.Visible = False
        Panel5.Visible = False
        Panel4.Visible = True
    End Sub

    Private Sub cmdPrestamos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrestamos.Click
        Panel0.Visible = False
        Panel1.Visible = False
        Panel2.Visible = False
        Panel4.Visible = False
        Panel5.Visible = False
        Panel3.Visible = True
    End Sub

    Private Sub cmdUbicacion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUbicacion.Click
        Panel0.Visible = False
        Panel1.Visible = False
        Panel2.Visible = True
        Panel3.Visible = False
        Panel4.Visible = False
        Panel5.Visible = False
    End Sub

    Private Sub cmdContabilidad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdContabilidad.Click
        Panel0.Visible = False
        Panel1.Visible = False
        Panel2.Visible = False
        Panel5.Visible = True
        Panel3.Visible = False
        Panel4.Visible = False
    End Sub

    ''' <summary>
    ''' Starts a blank record in edit mode and proposes the next code as last number + 1. For
    ''' example, "41" from UltimoNumero gives "42"; an empty, zero or non-numeric result leaves the
    ''' code blank for manual entry.
    ''' </summary>
    Private Sub Nuevo()

        DeshabilitarBotones()
        Limpiar()
        Dim Aso As String
        Aso = sentAsociacion.UltimoNumero(Principal.EmpCodigo)
        If Val(Aso) <> 0 Then
            TextBox1.Text = Val(Aso) + 1
        End If

        ' When a client account is configured (greater than 0), the first account box is prefilled
        ' with its ID in Tag, its account number in Text, and its description in Label41.
        If Principal.CUENTACLIENTE > 0 Then
            TxtConta2.Tag = Principal.CUENTACLIENTE
            TxtConta2.Text = Principal.funcion.Validar_Tabla("NUMPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", Principal.CUENTACLIENTE, CStr(Principal.EmpCodigo))
            Label41.Text = Principal.funcion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", Principal.CUENTACLIENTE, Principal.EmpCodigo)
        End If
        Panel6.Visible = False
        ' The currency stays fixed to the default that Limpiar loaded.
        TextBox3.ReadOnly = True
        TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Edits the record shown: the code and currency become read-only, the buttons switch to edit
    ''' mode, and the save caption changes to "Grabar Mod." to mark a modification rather than a new
    ''' record. Focus goes to the description box.
    ''' </summary>
    Private Sub Modificar()
        TextBox1.ReadOnly = True
        TextBox3.ReadOnly = True
        DeshabilitarBotones()
        cmdGrabar.Text = "&Grabar Mod."
        TextBox2.Focus()
    End Sub

End Class
End Namespace
