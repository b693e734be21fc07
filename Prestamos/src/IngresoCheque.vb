#Region "IMPORTACIÓN DE ESPACIOS DE NOMBRES"

Imports System.Drawing.Drawing2D
Imports System.Data.SqlClient
Imports System.IO

Imports Prestamos.Principal

#End Region

Namespace Prestamos
''' <summary>
''' Modal entry form for one cheque line, identified by bank, cheque number, drawer and due date.
''' The caller sets the public fields before showing it and reads DialogResult, which is OK only
''' after cmdAceptar_Click passes every check.
''' </summary>
Public Class IngresoCheque

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    ''' <summary>
    ''' Zero means a new line: _Load clears the inputs and any match in dt is a duplicate. Any other
    ''' value means an edit: the row at index linea may match itself.
    ''' </summary>
    Public modificar As Integer
    ''' <summary>
    ''' Detail rows already entered; cmdAceptar_Click reads their CODBANCO and NUMCHEQUE columns to
    ''' reject duplicates.
    ''' </summary>
    Public dt As DataTable
    ''' <summary>
    ''' Color names captured by ColorChanged and written back to the settings file in _Closing.
    ''' </summary>
    Private Color1 As String
    Private Color2 As String
    ''' <summary>
    ''' Class-level loop counter used by the duplicate scan in cmdAceptar_Click.
    ''' </summary>
    Private i As Integer
    Public linea As Integer
    ''' <summary>
    ''' Expected currency code, never assigned here. TextBox2_Validated rejects a treasury cheque
    ''' whose CODMONEDA differs from it.
    ''' </summary>
    Public monedaCheque As Long
    ''' <summary>
    ''' Expected amount as text. It is converted with CDec and compared to the amount stored for the
    ''' cheque.
    ''' </summary>
    Public importeCheque As String
    ''' <summary>
    ''' Set to 1 only when TextBox2_Validated matched a treasury cheque and it passed every check.
    ''' Any failure or no match resets it to 0.
    ''' </summary>
    Public Tesoreria As Long
    Private CodmonedaCheque As Long
    ''' <summary>
    ''' Decimal places given to TxtMoneda1: CANDECIMALESIMPORTE when the cheque's currency has
    ''' DECIMALES = 1, otherwise 0.
    ''' </summary>
    Private canDecimales As Integer
#Region " ACTUALIZAR PANTALLAS "

    ''' <summary>
    ''' Repaints the gradient and records the new color names so that _Closing can save them.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) _
               Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Paints the form background as a diagonal gradient from TopLeftColor to BottomRightColor
    ''' across the client area. Exceptions while painting are ignored, and the brush is disposed in
    ''' Finally.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)

        Dim BG As Brush

        Try

            BG = New LinearGradientBrush(ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, LinearGradientMode.ForwardDiagonal)

            e.Graphics.FillRectangle(BG, ClientRectangle)

        Catch
        Finally

            If Not BG Is Nothing Then
                BG.Dispose()
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Repaints on resize so the gradient is stretched to the new client rectangle.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Restores window state and gradient colors from ElriVo.xml beside the executing assembly.
    ''' Only "add" nodes under configuration/Usuario are read. A key equal to the form's Name gives
    ''' the window state ("1" maximized, anything else normal). Keys Name &amp; "Color1" and Name
    ''' &amp; "Color2" give color names. For example, with Name "IngresoCheque" the key
    ''' "IngresoChequeColor2" sets BottomRightColor.
    ''' </summary>
    Private Sub Configuraciones()
        Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim Ubicacion As String = asm.Location
        Dim dir As IO.FileInfo = New System.IO.FileInfo(Path.GetDirectoryName(Ubicacion) & "\ElriVo.xml")
        Dim node As Xml.XmlNode
        Dim doc As New Xml.XmlDocument

        doc.Load(dir.FullName)
        For Each node In doc("configuration")("Usuario")
            If node.Name = "add" Then
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If node.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    Me.TopLeftColor.Color = Color.FromName(node.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    Me.BottomRightColor.Color = Color.FromName(node.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirror of Configuraciones: walks the same nodes, writes "1" or "0" for the window state and
    ''' the recorded color names, then saves the file. Only keys that already exist are updated; no
    ''' nodes are added.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim Ubicacion As String = asm.Location
        Dim dir As IO.FileInfo = New System.IO.FileInfo(Path.GetDirectoryName(Ubicacion) & "\ElriVo.xml")
        Dim node As Xml.XmlNode
        Dim doc As New Xml.XmlDocument

        doc.Load(dir.FullName)
        For Each node In doc("configuration")("Usuario")
            If node.Name = "add" Then
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        node.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        node.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    node.Attributes.GetNamedItem("value").Value = Color1
                End If
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    node.Attributes.GetNamedItem("value").Value = Color2

                End If
            End If
        Next
        doc.Save(dir.FullName)
    End Sub

    ''' <summary>
    ''' Closes the form on Escape (ASCII 27). Texto attaches it to the form's KeyPress event.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Resets the bank, cheque number, bank description and amount, then focuses the bank box. The
    ''' drawer box and date are not touched here.
    ''' </summary>
    Private Sub Limpiar()
        Me.TextBox1.Clear()
        Me.TextBox2.Clear()
        Me.Label4.Text = ""
        Me.TxtMoneda1.Text = ""
        Me.TextBox1.Focus()

    End Sub

    ''' <summary>
    ''' Sets captions and tooltips, hides the amount control, and attaches Salir. Because _Load
    ''' calls it on every load, the handler is added once per load.
    ''' </summary>
    Private Sub Texto()
        Me.Label1.Text = "Banco"
        Me.Label2.Text = "Cheque Nº"
        Me.Label3.Text = "Librador"
        Me.Label5.Text = "Vencimiento"

        Me.cmdAceptar.Text = "&Aceptar"
        Me.cmdCancelar.Text = "&Cancelar"

        Me.Tool1.SetToolTip(Me.cmdAceptar, "Acepta un registro")
        Me.Tool1.SetToolTip(Me.cmdCancelar, "Cancela la Operación")

        Me.TxtMoneda1.Visible = False

        AddHandler Me.KeyPress, AddressOf Salir

    End Sub

#End Region

#Region "EVENTOS DEL FORMULARIO"

    ''' <summary>
    ''' Order matters. Clearing happens only for a new line, so in edit mode the values the caller
    ''' preloaded survive. Configuraciones runs last and restores saved window state and colors.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If modificar = 0 Then
            Limpiar()
        End If

        Texto()
        AsignarEventos(Me)

        Configuraciones()

        Me.TextBox1.Focus()

    End Sub

#End Region

#Region "BOTONES"

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure, which shows a popup and focuses
    ''' the faulty box. The order is: bank present; number present; not already cashed (a row with
    ''' CODINGRESO set); not blocked (CODINGRESO and FECHASALIDA both null); not already in dt;
    ''' drawer present; due date present. Only then does the form return OK.
    ''' </summary>
    Private Sub cmdAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAceptar.Click
        If Me.TextBox1.Text = "" Then
            Call Mensaje("Ingrese un Banco", WinPopup1)
            Me.TextBox1.Focus()
            Exit Sub
        End If

        If Me.TextBox2.Text = "" Then
            Call Mensaje("Ingrese un Número de Cheque", WinPopup1)
            Me.TextBox2.Focus()
            Exit Sub
        End If

        ' Each Validar_Tabla condition ends in "NUMCHEQUE", with the typed number and company code
        ' passed separately. A result above zero means a matching non-deleted row exists.
        If funcion.Validar_Tabla("CODCHEQUE", "PRESTAMOCAJAINGCHEQUE", "ELIMINADO = 0 AND CODINGRESO IS NOT NULL AND CODBANCO = " & Me.TextBox1.Tag & " AND NUMCHEQUE", Me.TextBox2.Text, EmpCodigo) > 0 Then
            Call Mensaje("El Cheque ingresado ya fue cobrado", WinPopup1)
            Me.TextBox2.Text = ""
            Me.TextBox2.Focus()
            Exit Sub
        Else
            If funcion.Validar_Tabla("CODCHEQUE", "PRESTAMOCAJAINGCHEQUE", "ELIMINADO = 0 AND CODINGRESO IS NULL AND FECHASALIDA IS NULL AND CODBANCO = " & Me.TextBox1.Tag & " AND NUMCHEQUE", Me.TextBox2.Text, EmpCodigo) > 0 Then
                Call Mensaje("El cheque no fue habilitado para ser ingresado en caja", WinPopup1)
                Me.TextBox2.Text = ""
                Me.TextBox2.Focus()
                Exit Sub
            Else
                ' Duplicate scan over the detail table. In edit mode with linea = 2, a match at i
                ' = 2 is the line being edited and passes. A match at i = 0 is rejected.
                For i = 0 To dt.Rows.Count - 1
                    If (dt.Rows.Item(i)("CODBANCO") = Me.TextBox1.Tag) And _
                        (dt.Rows.Item(i)("NUMCHEQUE") = Me.TextBox2.Text) Then
                        If modificar = 0 Then
                            Call Mensaje("El Cheque ingresado ya pertenece al detalle", WinPopup1)
                            Me.TextBox2.Text = ""
                            Me.TextBox2.Focus()
                            Exit Sub
                        Else
                            If i <> linea Then
                                Call Mensaje("El Cheque ingresado ya pertenece al detalle", WinPopup1)
                                Me.TextBox2.Text = ""
                                Me.TextBox2.Focus()
                                Exit Sub
                            End If
                        End If
                    End If
                Next
                If Me.TextBox3.Text = "" Then
                    Call Mensaje("Ingrese un Librador", WinPopup1)
                    Me.TextBox3.Focus()
                    Exit Sub
                Else
                    If Me.Fecha1.FechaCadena = "" Then
                        Call Mensaje("Ingrese una Fecha de Vencimiento", WinPopup1)
                        Me.Fecha1.Focus()
                        Exit Sub
                    Else
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                        Me.Close()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the not-updated popup and closes without setting DialogResult to OK.
    ''' </summary>
    Private Sub cmdCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Call Mensaje("Registro no fue actualizado", WinPopup1)
        Me.Close()
    End Sub

#End Region

#Region "EVENTOS TEXTBOX"

    ''' <summary>
    ''' Key filter shared by the text boxes: any character not in StringCadena becomes 0 and is
    ''' swallowed. Enter (13) and '*' (42) therefore act only if StringCadena contains them.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
     Handles TextBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then KeyAscii = 0
        If KeyAscii = 13 Then
            Me.TextBox2.Focus()
        End If
        ' '*' opens the bank lookup. A nonzero Campo_clave_tablas is treated as a chosen row: its
        ' key goes to Tag, its number to Text and its description to Label4. The '*' itself is
        ' swallowed.
        If KeyAscii = 42 Then
            Buscar_Tabla("BANCO", "DESBANCO", "CODBANCO", "NUMBANCO", "Buscar Banco", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                Me.TextBox1.Tag = Campo_clave_tablas
                Me.TextBox1.Text = Campo_numero_tablas
                Me.Label4.Text = Campo_descripcion_tablas
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
   Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then KeyAscii = 0
        If KeyAscii = 13 Then
            Me.TextBox3.Focus()
        End If

        ' '*' opens a lookup of non-deleted treasury cheques (TESORERIA = 1) of the current bank
        ' not yet entered in cash (CODINGRESO null). The list also shows amount and currency. A
        ' chosen row fills the number, the drawer and the due date, read as dd/mm/yyyy through SQL
        ' Server style 103.
        If KeyAscii = 42 Then

            Buscar_Tabla("PRESTAMOCAJAINGCHEQUE ICH INNER JOIN MONEDA M ON ICH.CODMONEDA = M.CODMONEDA", "LIBRADOR", "CODCHEQUE", _
                         "NUMCHEQUE", "Buscar Cheque Garantia", "ICH.ELIMINADO = 0 AND ICH.CODINGRESO IS NULL AND ICH.TESORERIA = 1 AND ICH.CODBANCO = " & Val(Me.TextBox1.Tag) & " AND ICH.CODEMPRESA =  ", " ", _
                         "", "IMPORTE", "Importe", "RTRIM(M.DESMONEDA)", "Moneda", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                Me.TextBox2.Tag = 1
                Me.TextBox2.Text = Campo_numero_tablas
                Me.TextBox3.Text = Campo_descripcion_tablas
                Me.Fecha1.Text = funcion.Descripcion_Tabla("CONVERT(VARCHAR(10),FECHAVENCIMIENTO,103)", "PRESTAMOCAJAINGCHEQUE", "CODCHEQUE", Campo_clave_tablas, EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
   Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then KeyAscii = 0
        If KeyAscii = 13 Then
            Me.Fecha1.Focus()
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
    Handles Fecha1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then KeyAscii = 0
        If KeyAscii = 13 Then
            Me.cmdAceptar.Focus()
        End If

        ' '*' on the date box shows the date control's own message.
        If KeyAscii = 42 Then
            Mensaje(Fecha1.Mensaje, WinPopup1)
        End If

        If KeyAscii = 0 Then e.Handled = True
    End Sub

#End Region

#Region "EVENTOS DE DATAGRID - COMBO"

    ''' <summary>
    ''' Up and Down move focus around a ring: TextBox1, TextBox2, TextBox3, Fecha1, then back to
    ''' TextBox1. Setting Handled stops the key from reaching the control.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.Fecha1.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox1.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox3.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox2.Focus()
                e.Handled = True
            Case Keys.Down
                Me.Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox3.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub

#End Region

#Region "BASE DE DATOS"

    ''' <summary>
    ''' Shows the message returned for the bank check, passing the accept button, box, label,
    ''' company and user. It then clears the cheque number, its Tag and the date, so a cheque
    ''' matched for a previous bank cannot remain.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Call Mensaje(funcion.validacion_codigo_tabla_dependiente_Usuario(Me.cmdAceptar, Me.TextBox1, Me.Label4, "CODBANCO", "BANCO", "DESBANCO", "NUMBANCO", EmpCodigo, _
                                                               UsuCodigo), WinPopup1)
        Me.TextBox2.Text = ""
        Me.TextBox2.Tag = 0
        Me.Fecha1.Text = Today.ToShortDateString
    End Sub

    ''' <summary>
    ''' Looks the typed number up among non-deleted treasury cheques of this bank not yet entered in
    ''' cash. The code is a Long, so comparing with Nothing means comparing with 0: zero is "not
    ''' found". When not found, the typed text is kept with Tag and Tesoreria at 0, leaving manual
    ''' entry possible.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Dim codCheque As Long

        codCheque = funcion.Validar_Tabla("CODCHEQUE", "PRESTAMOCAJAINGCHEQUE", "ELIMINADO = 0 AND CODINGRESO IS NULL AND TESORERIA = 1 AND CODBANCO = " & Val(Me.TextBox1.Tag) & " AND NUMCHEQUE", Me.TextBox2.Text.Trim, EmpCodigo)

        If codCheque <> Nothing Then
            Tesoreria = 1
            Me.TextBox2.Tag = codCheque
            Me.TextBox3.Text = funcion.Descripcion_Tabla("LIBRADOR", "PRESTAMOCAJAINGCHEQUE", "CODCHEQUE", codCheque, EmpCodigo)
            Me.Fecha1.Text = funcion.Descripcion_Tabla("CONVERT(VARCHAR(10),FECHAVENCIMIENTO,103)", "PRESTAMOCAJAINGCHEQUE", "CODCHEQUE", codCheque, EmpCodigo)
            ' Drawer, due date, currency, amount and exit date are each read by a separate
            ' Descripcion_Tabla call keyed on CODCHEQUE. ISNULL turns a missing FECHASALIDA into
            ' an empty string.
            Me.CodmonedaCheque = funcion.Descripcion_Tabla("CODMONEDA", "PRESTAMOCAJAINGCHEQUE", "CODCHEQUE", codCheque, EmpCodigo)
            Dim importe As String = funcion.Descripcion_Tabla("IMPORTE", "PRESTAMOCAJAINGCHEQUE", "CODCHEQUE", codCheque, EmpCodigo)
            Dim fechaSalidaTesoreria As String = funcion.Descripcion_Tabla("ISNULL(CONVERT(VARCHAR(10), FECHASALIDA, 103),'')", "PRESTAMOCAJAINGCHEQUE", "CODCHEQUE", codCheque, EmpCodigo)
            ' A nonzero CODCREDITO means the cheque already appears in CREDITOSCHEQUE; it is
            ' checked last in the chain below.
            Dim codCredito As Long = funcion.Validar_Tabla("CODCREDITO", "CREDITOSCHEQUE", "CODCHEQUE", codCheque & "'---", EmpCodigo)

            If Val(funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", CodmonedaCheque, EmpCodigo)) = 1 Then
                Me.canDecimales = CANDECIMALESIMPORTE
            Else
                Me.canDecimales = 0
            End If
            ' Text is cleared before the decimal count is set, so the stored amount is reformatted
            ' with the new precision when assigned.
            Me.TxtMoneda1.Text = ""
            Me.TxtMoneda1.TxtMonedaDecimales = Me.canDecimales
            Me.TxtMoneda1.Text = importe
            Me.TxtMoneda1.TextoSQL(Me.TxtMoneda1.Text)

            ' Checks in order: same currency as monedaCheque, same amount, an exit date from
            ' treasury, and no credit. Each failure resets Tesoreria, Tag, number, drawer and
            ' date, then refocuses the number box.
            If CodmonedaCheque <> monedaCheque Then
                Call Mensaje("La moneda del cheque es distinta a la moneda ingresada", WinPopup1)
                Tesoreria = 0
                Me.TextBox2.Text = ""
                Me.TextBox2.Tag = 0
                Me.TextBox3.Text = ""
                Me.Fecha1.Text = Today.ToShortDateString
                Me.TextBox2.Focus()
                Exit Sub

            ElseIf CDec(Me.TxtMoneda1.Text) > CDec(importeCheque) Or _
                    CDec(Me.TxtMoneda1.Text) < CDec(importeCheque) Then
                Call Mensaje("El importe del cheque es distinto al importe ingresado", WinPopup1)
                Tesoreria = 0
                Me.TextBox2.Text = ""
                Me.TextBox2.Tag = 0
                Me.TextBox3.Text = ""
                Me.Fecha1.Text = Today.ToShortDateString
                Me.TextBox2.Focus()
                Exit Sub


            ElseIf fechaSalidaTesoreria = "" Then
                Call Mensaje("El Cheque no tiene Fecha de Salida de la Tesoreria", WinPopup1)
                Tesoreria = 0
                Me.TextBox2.Text = ""
                Me.TextBox2.Tag = 0
                Me.TextBox3.Text = ""
                Me.Fecha1.Text = Today.ToShortDateString
                Me.TextBox2.Focus()
                Exit Sub
            ElseIf codCredito <> Nothing Then
                Call Mensaje("El Cheque ya fue depositado", WinPopup1)
                Tesoreria = 0
                Me.TextBox2.Text = ""
                Me.TextBox2.Tag = 0
                Me.TextBox3.Text = ""
                Me.Fecha1.Text = Today.ToShortDateString
                Me.TextBox2.Focus()
                Exit Sub
            Else

                ' All checks passed: Tesoreria stays 1 and the loaded fields remain for
                ' cmdAceptar_Click.
                Exit Sub

            End If
        Else
            Tesoreria = 0
            Me.TextBox2.Tag = 0
        End If

    End Sub

    ''' <summary>
    ''' Shows the date control's message each time the date box loses focus after validation.
    ''' </summary>
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Call Mensaje(Fecha1.Mensaje, WinPopup1)

    End Sub

#End Region

End Class
End Namespace
