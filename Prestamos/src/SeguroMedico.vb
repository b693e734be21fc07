' A maintenance form for one member's insurance record, drawn over a diagonal gradient between two
' colour pickers. The member and the insurance are picked either by typing a number, which is
' resolved into a code in each text box's Tag when the box is validated, or by pressing '*' to
' open a search. Once the insurance is validated, any stored record for that pair fills the
' amount, date and active fields. Generar inserts or modifies depending on the button caption,
' which Modificar switches. Eliminar deletes after a confirmation dialog. Arrow and Enter keys
' move focus in a fixed ring: TextBox1, TextBox2, TxtMoneda1, TxtMoneda2, CheckBox1, Fecha1,
' Fecha3, cmdGenerar.
Namespace Prestamos
''' <summary>
''' Form to create, change or delete a member's insurance record. Window state and the two gradient
''' colours are stored in ElriVo.xml beside the assembly, as "add" entries under
''' configuration/Usuario keyed by the form name.
''' </summary>
Public Class SeguroMedico
    ''' <summary>
    ''' Colour names for the two gradient ends, assigned only in ColorChanged. _Closing writes them
    ''' back as the stored Color1/Color2 values.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String
    ''' <summary>
    ''' Data access object used for insert, modify and delete, and for reading an existing record
    ''' for a member/insurance pair.
    ''' </summary>
    Private accesoSeguroMedico As New SentSeguroMedico.SeguroMedico
    Dim CargarDatos As Boolean = True
    Dim sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' Decimal places for the amount fields. Texto sets it to 4, and DatosSeguroMedico reapplies it
    ''' before loading stored amounts.
    ''' </summary>
    Dim canDecimales As Integer
    ''' <summary>
    ''' Holds the rows last fetched for the current member/insurance pair. Only the first row is
    ''' read.
    ''' </summary>
    Dim dtSeguro As DataTable
    Dim dtDescripcion As DataTable

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Refresh repaints the gradient through OnPaintBackground using the new picker colours. The
    ''' names are then captured so that closing the form can persist them.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Replaces the default background with a gradient over the whole client area, from
    ''' TopLeftColor at the top-left to BottomRightColor at the bottom-right. If the brush cannot be
    ''' built, for example when the client rectangle is empty while the form is minimized, bBrush
    ''' stays Nothing, nothing is painted, and the Finally block skips disposal.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim bBrush As System.Drawing.Brush
        Try
            bBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(bBrush, Me.ClientRectangle)
        Catch
        Finally
            If Not bBrush Is Nothing Then
                bBrush.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Repainting on every resize stretches the gradient to the new client size instead of leaving
    ''' the old painted area.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Applies the saved settings from the add entries whose key is the form Name, or that Name
    ''' plus "Color1" or "Color2". For a form named X, the key "X" with value "1" maximizes the
    ''' window, and any other value leaves it Normal. The keys "XColor1" and "XColor2" supply colour
    ''' names for Color.FromName. Every add element needs a key attribute, and matching ones need a
    ''' value attribute, or GetNamedItem returns Nothing and the loop throws.
    ''' </summary>
    Private Sub Configuraciones()
        Dim Ensamblado As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
        Dim xFile As New IO.FileInfo(String.Concat(IO.Path.GetDirectoryName(Ensamblado.Location), "\ElriVo.xml"))

        Dim xDoc As New Xml.XmlDocument
        Dim Reader As Xml.XmlNode
        Dim Enumerator As System.Collections.IEnumerator
        ' Throws if the file beside the assembly does not exist or is not well-formed XML.
        xDoc.Load(xFile.FullName)
        ' Item returns Nothing when either element is missing, so the file must contain
        ' configuration/Usuario.
        Enumerator = xDoc.Item("configuration").Item("Usuario").GetEnumerator
        While Enumerator.MoveNext
            Reader = CType(Enumerator.Current, Xml.XmlNode)
            If Reader.Name = "add" Then
                If Reader.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Reader.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If Reader.Attributes.GetNamedItem("key").Value = (Me.Name.ToString + "Color1") Then
                    TopLeftColor.Color = Color.FromName(Reader.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If Reader.Attributes.GetNamedItem("key").Value = (Me.Name.ToString + "Color2") Then
                    BottomRightColor.Color = Color.FromName(Reader.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        End While
    End Sub
    ''' <summary>
    ''' Rewrites only entries that already exist in the file. A key absent from ElriVo.xml is never
    ''' added, so its setting is not kept between sessions.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim Ensamblado As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
        Dim xFile As New IO.FileInfo(String.Concat(IO.Path.GetDirectoryName(Ensamblado.Location), "\ElriVo.xml"))
        Dim xDoc As New Xml.XmlDocument
        Dim Reader As Xml.XmlNode
        Dim Enumerator As System.Collections.IEnumerator
        ' The file is reloaded at close, so entries are updated on the current file contents
        ' rather than on a copy kept from Load.
        xDoc.Load(xFile.FullName)

        Enumerator = xDoc.Item("configuration").Item("Usuario").GetEnumerator
        While Enumerator.MoveNext
            Reader = CType(Enumerator.Current, Xml.XmlNode)
            If Reader.Name = "add" Then
                If Reader.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Any state other than Maximized, including Minimized, is stored as "0", which
                    ' Configuraciones restores as Normal.
                    If Me.WindowState = FormWindowState.Maximized Then
                        Reader.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        Reader.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If Reader.Attributes.GetNamedItem("key").Value = (Me.Name.ToString + "Color1") Then
                    Reader.Attributes.GetNamedItem("value").Value = Color1
                End If
                If Reader.Attributes.GetNamedItem("key").Value = (Me.Name.ToString + "Color2") Then
                    Reader.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        End While
        ' Overwrites the whole file, keeping the entries this loop did not touch.
        xDoc.Save(xFile.FullName)
    End Sub

    ''' <summary>
    ''' Attached to the form's KeyPress in Texto. The Escape character code is 27, the same number
    ''' as Keys.Escape, so this comparison matches the Esc key.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = System.Windows.Forms.Keys.Escape Then
            Me.TextBox1.Focus()
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Resets every input, including the member and insurance numbers and their description labels.
    ''' TextBox1.Tag and TextBox2.Tag are not touched here, so they keep the codes from the previous
    ''' selection until the next validation or search.
    ''' </summary>
    Public Sub Limpiar()
        Me.TextBox1.Text = ""
        Me.TextBox2.Text = ""
        Me.Label15.Text = ""
        Me.Label16.Text = ""
        Me.Fecha3.ResetText()
        Me.TextBox1.Focus()
        Me.TxtMoneda1.ResetText()
        Me.TxtMoneda2.ResetText()
        Me.Fecha1.ResetText()
        Me.CheckBox1.Checked = False
        Me.CheckBox2.Checked = False
    End Sub

    ''' <summary>
    ''' Clears only the record fields and keeps the member and insurance selection. It is used when
    ''' no stored record exists for the chosen pair.
    ''' </summary>
    Public Sub LimpiarSeguro()
        Me.Fecha3.ResetText()
        Me.TxtMoneda1.Focus()
        Me.TxtMoneda1.ResetText()
        Me.TxtMoneda2.ResetText()
        Me.Fecha1.ResetText()
        Me.CheckBox1.Checked = False
        Me.CheckBox2.Checked = False
    End Sub
    ''' <summary>
    ''' Puts the form in edit mode: Generar is the only one of the three action buttons enabled.
    ''' </summary>
    Private Sub DeshabilitarBotones()
        Me.cmdModificar.Enabled = False
        Me.cmdGenerar.Enabled = True
        Me.cmdEliminar.Enabled = False
    End Sub
    Private Sub HabilitarBotones()
        Me.cmdModificar.Enabled = True
        Me.cmdGenerar.Enabled = False
        Me.cmdEliminar.Enabled = True
    End Sub
    ''' <summary>
    ''' The "&amp;Generar" caption set here is the exact text that Generar compares against to
    ''' choose insert over modify. Both amount fields are set to 4 decimals.
    ''' </summary>
    Public Sub Texto()
        Me.cmdGenerar.Text = "&Generar"
        Me.Tool.SetToolTip(Me.cmdGenerar, "Genera el Aporte")
        Me.TxtMoneda1.TxtMonedaDecimales = 4
        Me.TxtMoneda2.TxtMonedaDecimales = 4
        canDecimales = 4
        AddHandler Me.KeyPress, AddressOf Me.Salir
    End Sub

    ''' <summary>
    ''' Texto must run first because it sets the caption and the decimal count that later steps rely
    ''' on. Configuraciones runs last, so the stored window state and colours override the designer
    ''' defaults.
    ''' </summary>
    Private Sub Aporte_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Me.Texto()
        Call Me.Limpiar()
        Call Principal.AsignarEventos(Me)
        Call Me.Configuraciones()
        Me.Label9.Font = New System.Drawing.Font("Algerian", 27.0!, System.Drawing.FontStyle.Bold)
    End Sub
    ''' <summary>
    ''' Locks the member number so the record's member cannot change. Switching the caption makes
    ''' the next Generar call Modificar instead of Insertar.
    ''' </summary>
    Private Sub Modificar()
        Me.TextBox1.ReadOnly = True
        Me.DeshabilitarBotones()
        Me.cmdGenerar.Text = "&Generar Mod."
        Me.TextBox2.Focus()
    End Sub
    ''' <summary>
    ''' Requires a member number and an amount. The active flag is sent through CheckBox1.Tag as 1
    ''' when checked and 2 otherwise. The member and insurance codes come from the Tags filled by
    ''' validation or search, not from the typed text.
    ''' </summary>
    Private Sub Generar()

        If Me.TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese un Socio", Nothing)
            Me.TextBox1.Focus()
            Exit Sub
        End If
        If Me.TxtMoneda1.Text.Trim = "" Then
            Mensaje("Ingrese Monto Cuota", Nothing)
            Me.TxtMoneda1.Focus()
            Exit Sub
        End If


        If Me.CheckBox1.Checked = True Then
            Me.CheckBox1.Tag = 1
        Else
            Me.CheckBox1.Tag = 2
        End If

        ' The caption is the only mode switch: exactly "&Generar" inserts, and any other caption,
        ' such as "&Generar Mod.", modifies.
        If Me.cmdGenerar.Text = "&Generar" Then

            If accesoSeguroMedico.Insertar( _
            Me.TextBox1.Tag, _
            Me.TextBox2.Tag, _
            Me.TxtMoneda1.TxtMonedaBase, _
            Me.TxtMoneda2.TxtMonedaBase, _
            Me.CheckBox1.Tag, _
            Me.Fecha1.FechaCadena, _
            Me.Fecha3.FechaCadena, _
            Principal.UsuCodigo, _
            Principal.EmpCodigo) = True Then
                Mensaje("Registro Genero Correctamente", Nothing)
            Else
                Mensaje("El registro no se ha Generado", Nothing)
            End If
        Else

            If accesoSeguroMedico.Modificar( _
            Val(Me.TextBox1.Tag), _
            Me.TextBox1.Text, _
            Me.TextBox2.Tag, _
            Me.TxtMoneda1.TxtMonedaBase, _
            Me.TxtMoneda2.TxtMonedaBase, _
            Me.CheckBox1.Tag, _
            Me.Fecha1.FechaCadena, _
            Me.Fecha3.FechaCadena, _
            Principal.UsuCodigo, _
            Principal.EmpCodigo) = True Then
                Mensaje("Registro Modificado", Nothing)
            Else
                Mensaje("Registro No se Modifico", Nothing)
                ' On failure the caption stays "&Generar Mod.", so the form remains in modify mode
                ' and the user can retry.
                Exit Sub
            End If

            ' After a successful modification, the form returns to insert mode and the member
            ' number is unlocked again.
            If Me.cmdGenerar.Text = "&Generar Mod." Then
                Me.cmdGenerar.Text = "&Generar"
                Me.TextBox1.ReadOnly = False
                Me.cmdModificar.Enabled = True
                Me.cmdEliminar.Enabled = True
            Else
                Me.TextBox1.Focus()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Enter moves to the insurance box. '*' (code 42) opens a search over PRESTAMOCLIENTE that
    ''' shows "surname, name", returns CODCLIENTE as the key and NUMCLIENTE as the number, and puts
    ''' the results in the shared Campo_* variables.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress

        Dim KeyAscii As Short = Asc(e.KeyChar)

        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            Me.TextBox2.Focus()
        End If

        If KeyAscii = 42 Then

            Call MdBuscador.Buscar_Tabla("PRESTAMOCLIENTE", _
                                        "RTRIM(APELLIDO)+ ', '+ RTRIM(NOMBRE)", _
                                        "CODCLIENTE", "NUMCLIENTE", _
                                        "Buscar Socio", "", "", "", "", "", "", "", "", "", "", "", "")

            ' A key of "0" means the search closed without a selection, so the current values are
            ' kept. Marking the key handled stops the '*' from being typed into the box.
            If Campo_clave_tablas <> "0" Then
                Me.TextBox1.Tag = Campo_clave_tablas
                Me.TextBox1.Text = Campo_numero_tablas
                Me.Label15.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Same search pattern as the member box, over SEGURO, returning CODSEGURO as the key,
    ''' NUMSEGURO as the number and DESSEGURO as the description.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress

        Dim KeyAscii As Short = Asc(e.KeyChar)

        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            Me.TxtMoneda1.Focus()
        End If

        If KeyAscii = 42 Then

            Call MdBuscador.Buscar_Tabla("SEGURO", _
                                        "DESSEGURO", _
                                        "CODSEGURO", "NUMSEGURO", _
                                        "Buscar Seguro", "", "", "", "", "", "", "", "", "", "", "", "")

            If Campo_clave_tablas <> "0" Then
                Me.TextBox2.Tag = Campo_clave_tablas
                Me.TextBox2.Text = Campo_numero_tablas
                Me.Label16.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Up wraps back to cmdGenerar, which closes the focus ring at its first field.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up
                Me.cmdGenerar.Focus()
            Case System.Windows.Forms.Keys.Down
                Me.TextBox2.Focus()
        End Select
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up
                Me.TextBox1.Focus()
            Case System.Windows.Forms.Keys.Down
                Me.TxtMoneda1.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' descripcion_rango fills Label15 and returns a message that Mensaje shows. The Tag is then
    ''' reloaded with CODCLIENTE for the trimmed number, with single quotes doubled so the SQL
    ''' literal stays intact, for example 12'3 becomes '12''3'.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Mensaje(Principal.funcion.descripcion_rango(Me.TextBox1, Me.Label15, _
                                            "NUMCLIENTE", "PRESTAMOCLIENTE", _
                                            "RTRIM(APELLIDO)+ ', '+ RTRIM(NOMBRE)", Principal.EmpCodigo), Nothing)
        Me.TextBox1.Tag = Principal.funcion.ExecuteScalar( _
                          "SELECT CODCLIENTE FROM PRESTAMOCLIENTE WHERE NUMCLIENTE = '" + Me.TextBox1.Text.Trim.Replace("'", "''") + "' ")


    End Sub

    ''' <summary>
    ''' After resolving the insurance code, the stored record for the pair is loaded. This uses
    ''' TextBox1.Tag, so the member must already be validated, which the focus order ensures when
    ''' moving forward.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(Principal.funcion.descripcion_rango(Me.TextBox2, Me.Label16, _
                                            "NUMSEGURO", "SEGURO", _
                                            "DESSEGURO", Principal.EmpCodigo), Nothing)
        Me.TextBox2.Tag = Principal.funcion.ExecuteScalar( _
                          "SELECT CODSEGURO FROM SEGURO WHERE NUMSEGURO = '" + Me.TextBox2.Text.Trim.Replace("'", "''") + "' ")

        Call Me.DatosSeguroMedico(Me.TextBox1.Tag, Me.TextBox2.Tag)
    End Sub

    Private Sub cmdGenerar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGenerar.Click
        Call Generar()
    End Sub

    Private Sub cmdSALIR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Enter moves on to the Generar button. '*' shows the date control's own message text.
    ''' </summary>
    Private Sub Fecha3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            Me.cmdGenerar.Focus()
        End If

        If KeyAscii = 42 Then
            Mensaje(Fecha3.Mensaje, Nothing)
        End If
    End Sub

    Private Sub Fecha3_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha3.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up
                Me.Fecha1.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                Me.cmdGenerar.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up
                Me.TextBox2.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                Me.TxtMoneda2.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' StringCadena is the shared set of accepted characters. InStr is 1-based and returns 0 when
    ''' the character is absent, so that character is zeroed and suppressed. Enter (13) only moves
    ''' focus if it belongs to the set.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.TxtMoneda2.Focus()
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda2.TextChanged

    End Sub
    ''' <summary>
    ''' Same character filter as TxtMoneda1. Here Enter moves focus to the active checkbox.
    ''' </summary>
    Private Sub TxtMoneda2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.CheckBox1.Focus()
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda2.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up
                Me.TxtMoneda1.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                Me.CheckBox1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged


    End Sub

    Private Sub CheckBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CheckBox1.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up
                Me.TxtMoneda2.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                Me.Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged

    End Sub

    ''' <summary>
    ''' The checkbox uses the same character filter, so keys outside StringCadena, such as a space
    ''' if it is not listed, are swallowed before they reach the checkbox.
    ''' </summary>
    Private Sub CheckBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CheckBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.Fecha1.Focus()
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub Fecha1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.TextChanged

    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up
                Me.CheckBox1.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                Me.Fecha3.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha3.TextChanged

    End Sub

    ''' <summary>
    ''' Enter moves on to the second date field.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            Me.Fecha3.Focus()
        End If

        If KeyAscii = 42 Then
            Mensaje(Fecha3.Mensaje, Nothing)
        End If
    End Sub

    Private Sub cmdModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Me.Modificar()
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Me.Eliminar()
    End Sub
    ''' <summary>
    ''' Runs only when Val of the member number is non-zero, so an empty box is ignored (Val("") is
    ''' 0), while "12A" counts as 12. After the user answers Yes, the record is deleted by insurance
    ''' code and number together with the member code. On success the form is cleared.
    ''' </summary>
    Private Sub Eliminar()
        Dim Msg As Prestamos.frmMensaje

        If Val(Me.TextBox1.Text) <> 0 Then

            Msg = New Prestamos.frmMensaje
            Msg.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
            Msg.ShowDialog()
            If Msg.DialogResult = DialogResult.Yes Then
                If accesoSeguroMedico.Eliminar(Val(Me.TextBox2.Tag), Me.TextBox2.Text, _
                                            Me.TextBox1.Tag, UsuCodigo, EmpCodigo) = True Then
                    Me.Limpiar()
                    CargarDatos = True
                    Mensaje("Registro Eliminado", Nothing)
                Else
                    Mensaje("Registro no fue Eliminado", Nothing)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reapplies the decimal count before TextoSQL so stored amounts are shown with 4 places. If no
    ''' row is found, only the record fields are cleared. ACTIVO follows the 1/2 scheme used by
    ''' Generar: "1" checks CheckBox1, while "2" gives CBool("2") = True and checks CheckBox2.
    ''' </summary>
    Private Sub DatosSeguroMedico(ByVal Socio As String, ByVal Seguro As String)
        dtSeguro = accesoSeguroMedico.DsRecorrerSeguro(Socio, Seguro)
        Dim Valor As String
        If dtSeguro.Rows.Count <> 0 Then
            Me.TxtMoneda1.TxtMonedaDecimales = canDecimales
            Me.TxtMoneda2.TxtMonedaDecimales = canDecimales
            Me.TxtMoneda1.TextoSQL(dtSeguro.Rows(0).Item("MONCUO"))
            Me.TxtMoneda2.TextoSQL(dtSeguro.Rows(0).Item("BONIFI"))
            Me.Fecha1.Text = dtSeguro.Rows(0).Item("FECENT")
            Me.Fecha3.Text = dtSeguro.Rows(0).Item("FECVEN")
            Valor = dtSeguro.Rows(0).Item("ACTIVO")
            If Valor = 1 Then
                Me.CheckBox1.Checked = CBool(Valor)
            Else
                Me.CheckBox2.Checked = CBool(Valor)
            End If
        Else
            LimpiarSeguro()
        End If
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub
End Class
End Namespace
