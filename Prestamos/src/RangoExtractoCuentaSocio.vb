' Collects a member number range, a delivery-date range, a currency with its exchange rate and
' report options, turns them into three SQL filter strings, and passes them to one of three report
' data builders for display. Load runs Texto, Limpiar, AsignarEventos and Configuraciones in that
' order, so saved window state and colours are applied after the defaults. Enter and the arrow
' keys move focus around a fixed ring of inputs. Typing '*' in a member or currency box opens a
' lookup, and its result comes back through the shared Campo_clave_tablas and Campo_numero_tablas
' values. The Mostrar button runs Validaciones, then ArmarCondicion, then infExtractoCuentaSocio,
' and only that last step reads the filter fields ArmarCondicion writes.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Xml
Imports System.IO
Imports System.Reflection
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms


Namespace Prestamos
''' <summary>
''' Filter form for the member account statement. Reads member, delivery-date, currency and option
''' inputs, builds SQL filter fragments from them and opens the matching report in a viewer. Window
''' state and gradient colours are kept per form name in ElriVo.xml.
''' </summary>
Public Class RangoExtractoCuentaSocio
    Inherits System.Windows.Forms.Form

#Region " Código generado por el Diseñador de Windows Forms "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#End Region

    Dim i, tipo As Integer
    ''' <summary>
    ''' Filter fragments rebuilt by ArmarCondicion on each Mostrar click: condicion holds terms on
    ''' the loan table P, while condicionPP and condicionPA carry the same member range against
    ''' CL.NUMCLIENTE and CL.NUMSOCIO respectively, plus the overdue-installment terms.
    ''' </summary>
    Dim condicion, condicionPP, condicionPA As String
    Dim orden As String
    ''' <summary>
    ''' Decimal places sent to the report, set by DecimalMoneda from the selected currency's
    ''' DECIMALES column.
    ''' </summary>
    Dim canDecimales As Int64
    ''' <summary>
    ''' Colour names captured by ColorChanged and written back to ElriVo.xml by _Closing; they are
    ''' assigned nowhere else in this form.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        ' Repaints at once so OnPaintBackground redraws the gradient with the new colour;
        ' Color.Name yields a known-colour name, or hex ARGB text for other colours, and that text
        ' is what gets saved.
        Refresh()

        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim lineargrushh As Brush
        Try
            ' Builds a top-left to bottom-right gradient over the current client area on every
            ' background paint; the empty Catch absorbs the exception LinearGradientBrush raises
            ' for a zero-size rectangle, as when the form is minimized.
            lineargrushh = New LinearGradientBrush(ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(lineargrushh, ClientRectangle)
        Catch
        Finally
            ' The brush is disposed in Finally whether or not painting failed, since a new GDI+
            ' brush is created on every background paint.
            If Not lineargrushh Is Nothing Then
                lineargrushh.Dispose()
            End If
        End Try
    End Sub

    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Forces a full repaint so the gradient is stretched over the new size instead of only the
        ' newly exposed area being painted.
        Refresh()
    End Sub

    ''' <summary>
    ''' Applies saved settings from ElriVo.xml beside the executing assembly. The file must exist
    ''' and contain configuration/Usuario; if not, Load or the element lookup throws. Keys are the
    ''' form name (value "1" means maximized, anything else normal) and the form name plus
    ''' "Color1"/"Color2" (a colour name for Color.FromName).
    ''' </summary>
    Private Sub Configuraciones()
        ' The settings file is located in the running assembly's folder, not in the current
        ' working directory.
        Dim myAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim objeto As XmlNode
        Dim ruta = myAssembly.Location
        Dim filename As String = ruta
        filename = System.IO.Path.GetDirectoryName(ruta)
        Dim fich As New FileInfo(filename & "\ElriVo.xml")
        Dim doc As New XmlDocument()
        doc.Load(fich.FullName)
        ' Every add element under Usuario needs both key and value attributes, or GetNamedItem
        ' returns Nothing and reading Value throws; for a form named X only the keys X, XColor1
        ' and XColor2 are matched, and matching is exact.
        For Each objeto In doc("configuration")("Usuario")
            If objeto.Name = "add" Then
                If objeto.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Only the exact text "1" maximizes; "0", an empty value or any other text
                    ' leaves the window normal.
                    If objeto.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If

                If objeto.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    TopLeftColor.Color = System.Drawing.Color.FromName(objeto.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If objeto.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    BottomRightColor.Color = System.Drawing.Color.FromName(objeto.Attributes.GetNamedItem("value").Value.ToString)
                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes the current window state and colour names back into ElriVo.xml on every close. Only
    ''' keys already in the file are updated; missing keys are not added.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Same file lookup as Configuraciones, so the file read at load is the one overwritten
        ' here.
        Dim myAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim objeto As XmlNode
        Dim ruta = myAssembly.Location
        Dim filename As String = ruta
        filename = System.IO.Path.GetDirectoryName(ruta)
        Dim fich As New FileInfo(filename & "\ElriVo.xml")
        Dim doc As New XmlDocument()
        doc.Load(fich.FullName)
        For Each objeto In doc("configuration")("Usuario")
            If objeto.Name = "add" Then
                If objeto.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        objeto.Attributes.GetNamedItem("value").Value() = "1"
                    Else
                        objeto.Attributes.GetNamedItem("value").Value() = "0"
                    End If
                End If
                If objeto.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    ' Color1 and Color2 are written as stored by ColorChanged.
                    objeto.Attributes.GetNamedItem("value").Value() = Color1
                End If
                If objeto.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    objeto.Attributes.GetNamedItem("value").Value() = Color2
                End If
            End If
        Next
        ' The whole document is saved back, so entries belonging to other forms are kept
        ' unchanged.
        doc.Save(fich.FullName)
    End Sub

    'Salir
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' 27 is Escape; this handler is reached through the KeyPress subscription that Texto adds
        ' to the form itself.
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub

    'Limpiar
    Private Sub Limpiar()
        ' Resets every input to its starting state; runs on Load and from the Limpiar button.
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        Label3.Text = ""
        Label8.Text = ""
        Label11.Text = ""
        TxtMoneda1.ResetText()
        Fecha1.ResetText()
        Fecha2.ResetText()
        ' Title on every page starts checked, so infExtractoCuentaSocio passes p = 1 unless the
        ' user clears it.
        FlatCheckBox1.Checked = True
        FlatCheckBox2.Checked = False
        FlatCheckBox3.Checked = False
        FlatCheckBox4.Checked = False
        FlatCheckBox5.Checked = False

        ' Both dates default to today, and Fecha2 has to be set before MonedaPredeterminada
        ' because the exchange-rate lookup in MonedaCotizacion uses Fecha2.FechaCadena.
        Fecha1.Text = Now.ToShortDateString
        Fecha2.Text = Now.ToShortDateString
        ' Resets the shared lookup key that the '*' search handlers test; they copy a result into
        ' the boxes only when it is nonzero.
        Campo_clave_tablas = 0

        MonedaPredeterminada()
    End Sub

    'Textos
    Private Sub Texto()
        Label2.Text = "Desde Socio*"
        Label10.Text = "Hasta Socio*"
        Label4.Text = "Desde Entrega"
        Label5.Text = "Hasta Entrega"
        Label7.Text = "Moneda*"
        Label9.Text = "Cotización"
        FlatCheckBox1.Text = "Título en Todas las Páginas"
        FlatCheckBox2.Text = "Detallado"
        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "&Limpiar"

        Tool1.SetToolTip(Me.cmdMostrar, "Muestra el Informe en Formato de Impresion")
        Tool1.SetToolTip(Me.cmdLimpiar, "Limpia la pantalla")

        ' Subscribed with AddHandler rather than Handles, so each extra call to Texto would add
        ' another Escape subscription.
        AddHandler Me.KeyPress, AddressOf Salir
    End Sub

    'Evento Load
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Order matters: labels first, then defaults (which fetch the default currency and today's
        ' rate), then AsignarEventos, and saved settings last so they override the defaults.
        Texto()
        Limpiar()
        AsignarEventos(Me)
        Configuraciones()
    End Sub

    'Evento Click del boton Mostrar
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        ' The report is built only when validation passes, and ArmarCondicion must come first
        ' because infExtractoCuentaSocio reads the filter fields it rebuilds.
        If Validaciones() Then
            ArmarCondicion()
            infExtractoCuentaSocio()
        End If
    End Sub

    'Evento Click del boton Limpiar
    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub

    'Boton de Busqueda para TextBox
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        ' 13 is Enter and 42 is '*'; Enter moves on to the upper member bound.
        Dim KeyAscii As Long = Microsoft.VisualBasic.Asc(e.KeyChar)

        If KeyAscii = 13 Then
            Me.TextBox4.Focus()
        End If

        If KeyAscii = 42 Then
            ' '*' opens the member search restricted by ELIMINADO = 0 and CODEMPRESA; on a pick
            ' the key goes in Tag, the member number in Text and the full name, built from
            ' APELLIDO and NOMBRE, in Label3.
            Buscar_Tabla("PRESTAMOCLIENTE", "APELLIDO", "CODCLIENTE", "NUMCLIENTE", "Buscar Clientes", "ELIMINADO = 0 AND CODEMPRESA = ", "", "", "NOMBRE", "Nombre", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                Me.TextBox2.Tag = Campo_clave_tablas
                Me.TextBox2.Text = Campo_numero_tablas
                Me.Label3.Text = funcion.Descripcion_Tabla("LTRIM(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE))", "PRESTAMOCLIENTE", "CODCLIENTE", Campo_clave_tablas, EmpCodigo)
            End If
            ' Zeroing KeyAscii marks the keystroke handled below, so the '*' itself is never typed
            ' into the box.
            KeyAscii = 0
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    'Boton de Busqueda para TextBox
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Long = Microsoft.VisualBasic.Asc(e.KeyChar)

        If KeyAscii = 13 Then
            Me.Fecha1.Focus()
        End If

        If KeyAscii = 42 Then
            ' Same lookup as the lower bound, but the result fills TextBox4 and Label11.
            Buscar_Tabla("PRESTAMOCLIENTE", "APELLIDO", "CODCLIENTE", "NUMCLIENTE", "Buscar Clientes", "ELIMINADO = 0 AND CODEMPRESA = ", "", "", "NOMBRE", "Nombre", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                Me.TextBox4.Tag = Campo_clave_tablas
                Me.TextBox4.Text = Campo_numero_tablas
                Me.Label11.Text = funcion.Descripcion_Tabla("LTRIM(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE))", "PRESTAMOCLIENTE", "CODCLIENTE", Campo_clave_tablas, EmpCodigo)
            End If
            KeyAscii = 0
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    'Evento KeyPress del control Fecha
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        If KeyAscii = 13 Then
            Me.Fecha2.Focus()
        End If

        If KeyAscii = 42 Then
            ' '*' shows the date control's own Mensaje text.
            Mensaje(Fecha1.Mensaje, Nothing)
        End If
    End Sub

    'Evento KeyPress del control Fecha
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        If KeyAscii = 13 Then
            ' Enter order runs member from, member to, date from, date to, currency, rate, then
            ' the Mostrar button.
            Me.TextBox3.Focus()
        End If

        If KeyAscii = 42 Then
            Mensaje(Fecha2.Mensaje, Nothing)
        End If
    End Sub

    'Boton de Busqueda para TextBox
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        ' Characters absent from StringCadena are swallowed, so the Enter and '*' branches below
        ' only act if StringCadena contains those characters.
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else

            If KeyAscii = 13 Then
                Me.TxtMoneda1.Focus()
            End If

            If KeyAscii = 42 Then
                ' Currency search; on a pick the code goes in Tag, the number in Text and the
                ' description in Label8, the same three values MonedaPredeterminada binds.
                Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    Me.TextBox3.Tag = Campo_clave_tablas
                    Me.TextBox3.Text = Campo_numero_tablas
                    Me.Label8.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    'Evento KeyPress del control TxtMoneda
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        ' Same StringCadena filter as the currency box; Enter jumps to the Mostrar button.
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else

            If KeyAscii = 13 Then
                Me.cmdMostrar.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    'Evento KeyDown del control TextBox
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        ' 38 is Up and 40 is Down; the six inputs form a ring, so Up here wraps to the rate box
        ' and Down from the rate box wraps back here.
        Select Case e.KeyCode
            Case 38
                Me.TxtMoneda1.Focus()
                e.Handled = True
            Case 40
                Me.TextBox4.Focus()
                e.Handled = True
        End Select
    End Sub

    'Evento KeyDown del control TextBox
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case 38
                Me.TextBox2.Focus()
                e.Handled = True
            Case 40
                Me.Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub

    'Evento KeyDown del control Fecha
    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case 38
                Me.TextBox4.Focus()
                e.Handled = True
            Case 40
                Me.Fecha2.Focus()
                e.Handled = True
        End Select
    End Sub

    'Evento KeyDown del control Fecha
    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case 38
                Me.Fecha1.Focus()
                e.Handled = True
            Case 40
                Me.TextBox3.Focus()
                e.Handled = True
        End Select
    End Sub

    'Evento KeyDown del control TextBox
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case 38
                Me.Fecha2.Focus()
                e.Handled = True
            Case 40
                Me.TxtMoneda1.Focus()
                e.Handled = True
        End Select
    End Sub

    'Evento KeyDown del control TxtMoneda
    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case 38
                Me.TextBox3.Focus()
                e.Handled = True
            Case 40
                Me.TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub

    'Evento Validated del control TextBox
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        ' descripcion_rango gets the box, the label to fill and the name expression for
        ' non-deleted PRESTAMOCLIENTE rows of the company; whatever text it returns is passed to
        ' Mensaje.
        Mensaje(funcion.descripcion_rango(Me.TextBox2, Me.Label3, "ELIMINADO = 0 AND NUMCLIENTE", "PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE))", EmpCodigo), Nothing)
    End Sub

    'Evento Validated del control TextBox
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        Mensaje(funcion.descripcion_rango(Me.TextBox4, Me.Label11, "ELIMINADO = 0 AND NUMCLIENTE", "PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE))", EmpCodigo), Nothing)
    End Sub

    'Evento Validated del control TextBox
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        ' After the currency code is checked, an empty box falls back to the default currency;
        ' otherwise decimals and the rate on the Fecha2 date are reloaded for the newly entered
        ' currency.
        Mensaje(funcion.validacion_codigo_tabla_dependiente(Me.cmdMostrar, Me.TextBox3, Me.Label8, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", EmpCodigo), Nothing)
        If TextBox3.Text.Trim = "" Then
            MonedaPredeterminada()
        Else
            DecimalMoneda()
            MonedaCotizacion()
        End If

    End Sub

    'Evento Validated del control Fecha
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje, Nothing)
    End Sub

    'Evento Validated del control Fecha
    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje, Nothing)
        ' Leaving the upper date blank resets it to today.
        If Fecha2.FechaCadena = "" Then
            Fecha2.Text = Now.ToShortDateString
        End If
    End Sub

    'Validaciones
    Public Function Validaciones() As Boolean
        ' Member numbers are compared as strings, so the order is textual: "9" ranks above "10".
        ' The check runs only when both bounds are filled.
        If TextBox2.Text.Length <> 0 And TextBox4.Text.Length <> 0 Then
            If (TextBox4.Text < TextBox2.Text) Then
                Mensaje("El Hasta no puede ser menor al Desde. Favor Verifique...", Nothing)
                TextBox4.Focus()
                Return False
            End If
        End If

        ' Dates are compared only when both are given; either end may be left open.
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Mensaje("La Fecha Hasta debe ser mayor", Nothing)
                Fecha2.Focus()
                Return False
            End If
        End If

        Return True
    End Function

    'Funcion para Armar la condicion Where en el informe
    Private Sub ArmarCondicion()
        ' All three fragments are cleared first so repeated clicks do not pile up terms from
        ' earlier runs; each term begins with AND, ready to follow an existing WHERE condition.
        condicion = ""
        condicionPA = ""
        condicionPP = ""

        ' The member range goes into both PP and PA with the same bounds on different columns, and
        ' quotes are doubled, so O'B becomes 'O''B'. Example: from 100 to 250 gives CL.NUMCLIENTE
        ' >= '100' AND CL.NUMCLIENTE <= '250'.
        If TextBox2.Text.Length <> 0 And TextBox4.Text.Length <> 0 Then
            condicionPP += " AND CL.NUMCLIENTE >= '" & TextBox2.Text.Replace("'", "''") & "' AND CL.NUMCLIENTE <= '" & TextBox4.Text.Replace("'", "''") & "' " & vbCrLf
            condicionPA += " AND CL.NUMSOCIO >= '" & TextBox2.Text.Replace("'", "''") & "' AND CL.NUMSOCIO <= '" & TextBox4.Text.Replace("'", "''") & "' " & vbCrLf
        End If

        ' A single filled bound gives a one-sided range; with both empty no member filter is
        ' added.
        If TextBox2.Text.Length <> 0 And TextBox4.Text.Length = 0 Then
            condicionPP += " AND CL.NUMCLIENTE >= '" & TextBox2.Text.Replace("'", "''") & "' " & vbCrLf
            condicionPA += " AND CL.NUMSOCIO >= '" & TextBox2.Text.Replace("'", "''") & "' " & vbCrLf
        End If

        If TextBox2.Text.Length = 0 And TextBox4.Text.Length <> 0 Then
            condicionPP += " AND CL.NUMCLIENTE <= '" & TextBox4.Text.Replace("'", "''") & "' " & vbCrLf
            condicionPA += " AND CL.NUMSOCIO <= '" & TextBox4.Text.Replace("'", "''") & "' " & vbCrLf
        End If

        ' Delivery dates are widened to whole days: the lower bound starts at 00:00:00 and the
        ' upper ends at 23:59:59, so both end days are included.
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            condicion += " AND P.FECHAENTREGA >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) AND CAST(P.FECHAENTREGA AS DATETIME) <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If

        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            condicion += " AND P.FECHAENTREGA >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) "
        End If

        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            condicion += " AND P.FECHAENTREGA <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If

        ' Limits the report to loans with no capital and no interest balance left.
        If FlatCheckBox3.Checked = True Then
            condicion += " AND P.SALDOCAPITAL = 0 AND P.SALDOINTERES = 0 "
        End If

        ' Filters installments by due date within the entered range and with amortization or
        ' interest still owed; with no dates entered it adds nothing. These terms go to PP and PA
        ' while the delivery-date terms stay in condicion, so both apply together.
        If FlatCheckBox4.Checked = True Then
            If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
                condicionPP += " AND CONVERT(VARCHAR(10),PD.FECHAVCTO,103) >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) AND CONVERT(VARCHAR(10),PD.FECHAVCTO,103) <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) AND (PD.SALDOAMORTI > 0 OR PD.SALDOINTERES > 0) "
                condicionPA += " AND CONVERT(VARCHAR(10),PD.FECHAVCTO,103) >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) AND CONVERT(VARCHAR(10),PD.FECHAVCTO,103) <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) AND (PD.SALDOAMORTI > 0 OR PD.SALDOINTERES > 0) "
            End If

            If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
                condicionPP += " AND CONVERT(VARCHAR(10),PD.FECHAVCTO,103) >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) AND (PD.SALDOAMORTI > 0 OR PD.SALDOINTERES > 0) "
                condicionPA += " AND CONVERT(VARCHAR(10),PD.FECHAVCTO,103) >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) AND (PD.SALDOAMORTI > 0 OR PD.SALDOINTERES > 0) "
            End If

            If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
                condicionPP += " AND CONVERT(VARCHAR(10),PD.FECHAVCTO,103) <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) AND (PD.SALDOAMORTI > 0 OR PD.SALDOINTERES > 0) "
                condicionPA += " AND CONVERT(VARCHAR(10),PD.FECHAVCTO,103) <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) AND (PD.SALDOAMORTI > 0 OR PD.SALDOINTERES > 0) "
            End If

        End If

    End Sub

    'Funcion para el informe Extracto de Cuenta Socio
    Private Sub infExtractoCuentaSocio()
        ' p tells the report whether to print the title on every page: 1 when FlatCheckBox1 is
        ' checked, else 0.
        Dim p As Byte

        If FlatCheckBox1.Checked = True Then
            p = 1
        Else
            p = 0
        End If

        ' Three outcomes: Detallado off with option 4 uses the detailed layout fed by the overdue
        ' builder; Detallado off without option 4 uses the summary layout; Detallado on uses the
        ' detailed layout with its own builder. Options 2 and 4 cannot both be checked.
        If FlatCheckBox2.Checked = False Then
            If FlatCheckBox4.Checked = True Then
                Ver = New VerInformes
                reporte = New Reportes.infRangoExtractoCuentaSocioDetallado
                ' The builder gets the member names from the labels, the raw date strings, the
                ' currency code from Tag (Val turns an empty Tag into 0), the currency
                ' description, the rate text, canDecimales, p and the three filters.
                reporte.SetDataSource(informe.infRangoExtractoCuentaSocioDetalladoAtrasado(Label3.Text, Label11.Text, Fecha1.FechaCadena, Fecha2.FechaCadena, Val(TextBox3.Tag), Label8.Text, TxtMoneda1.Text, canDecimales, p, condicion, tipo, condicionPP, condicionPA))
            Else
                Ver = New VerInformes
                reporte = New Reportes.infExtractoCuentaSocio
                reporte.SetDataSource(informe.infRangoExtractoCuentaSocio(Label3.Text, Label11.Text, Fecha1.FechaCadena, Fecha2.FechaCadena, Val(TextBox3.Tag), Label8.Text, TxtMoneda1.Text, canDecimales, p, condicion, tipo, condicionPP, condicionPA))
            End If
        Else
            Ver = New VerInformes
            reporte = New Reportes.infRangoExtractoCuentaSocioDetallado
            reporte.SetDataSource(informe.infRangoExtractoCuentaSocioDetallado(Label3.Text, Label11.Text, Fecha1.FechaCadena, Fecha2.FechaCadena, Val(TextBox3.Tag), Label8.Text, TxtMoneda1.Text, canDecimales, p, condicion, tipo, condicionPP, condicionPA))
        End If

        ' A new viewer form is created on each click and earlier ones are not closed, so several
        ' reports can stay open; the group tree is hidden and the viewer opens maximized.
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

    'Moneda predeterminada
    Private Sub MonedaPredeterminada()
        Try
            ' The bindings below use the path Table.column, so the current row of the DataSet
            ' table named Table supplies the default currency.
            Dim datos As New DataSet
            datos = funcion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")

            ' Existing bindings are cleared first, since binding a property that is already bound
            ' throws.
            TextBox3.DataBindings.Clear()
            Label8.DataBindings.Clear()
            Label8.DataBindings.Add(New Binding("Text", datos, "Table.DESMONEDA"))
            TextBox3.DataBindings.Add(New Binding("Text", datos, "Table.NUMMONEDA"))
            TextBox3.DataBindings.Add(New Binding("Tag", datos, "Table.CODMONEDA"))

            ' The rate lookup runs only after Tag holds the default currency code, because
            ' MonedaCotizacion reads TextBox3.Tag.
            MonedaCotizacion()
        Catch
        Finally
            ' Errors are swallowed here; the only visible sign of failure is this warning when no
            ' currency number reached the box.
            If TextBox3.Text = "" Then
                Mensaje("No existe una moneda predeterminada, por favor ingrese una", Nothing)
            End If
        End Try
    End Sub

    'Traer Cotizacion
    Private Sub MonedaCotizacion()
        Try
            ' DecimalMoneda runs first so the decimal setting of TxtMoneda1 is in place before the
            ' rate is loaded.
            DecimalMoneda()
            Dim datos As New DataSet
            ' The rate is looked up for the currency code in TextBox3.Tag on the Fecha2 date.
            datos = funcion.Moneda_Cotizacion(EmpCodigo, TextBox3.Tag, Fecha2.FechaCadena)

            TxtMoneda1.DataBindings.Clear()
            ' The binding is removed right after it is added, leaving the Cotizacion1Venta value
            ' in Text with no link back to the DataSet, so the user can edit the rate freely.
            TxtMoneda1.DataBindings.Add(New Binding("Text", datos, "Table.Cotizacion1Venta"))
            TxtMoneda1.DataBindings.Clear()
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        Catch ex As Exception
            MsgBox("Error" & vbCrLf & ex.Message)
        Finally
            ' A rate that reads as zero prompts the user to enter one, naming the Fecha2 date the
            ' lookup used.
            If TxtMoneda1.Text = 0 Then
                Mensaje("No existe una cotización cargada para la fecha " & Fecha2.FechaCadena & " , por favor ingrese una", Nothing)
            End If
        End Try
    End Sub

    'Decimales de la moneda
    Private Sub DecimalMoneda()
        ' Two separate precisions: the rate box's decimals follow the company-wide
        ' DecimalPrincipal flag, while canDecimales for the report follows the currency's
        ' DECIMALES column, where "0" means none and anything else means CANDECIMALESIMPORTE.
        If funcion.DecimalPrincipal(EmpCodigo) = False Then
            Me.TxtMoneda1.TxtMonedaDecimales = 0
        Else
            Me.TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If

        If funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", Me.TextBox3.Tag, EmpCodigo) = "0" Then
            canDecimales = 0
        Else
            canDecimales = CANDECIMALESIMPORTE
        End If
    End Sub

    'Check Box
    Private Sub FlatCheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlatCheckBox2.CheckedChanged
        ' Options 2, 3 and 4 are mutually exclusive: checking one clears the other two, and all
        ' three may be off. Clearing the others raises their handlers, but those act only on a
        ' check, so the handlers do not loop.
        If FlatCheckBox2.Checked = True Then
            FlatCheckBox3.Checked = False
            FlatCheckBox4.Checked = False
        End If
    End Sub

    'Check Box
    Private Sub FlatCheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlatCheckBox3.CheckedChanged
        ' Checking the paid-off option clears Detallado and the overdue option.
        If FlatCheckBox3.Checked = True Then
            FlatCheckBox2.Checked = False
            FlatCheckBox4.Checked = False
        End If
    End Sub

    'Check Box
    Private Sub FlatCheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlatCheckBox4.CheckedChanged
        ' Checking the overdue option clears Detallado and the paid-off option, which is what
        ' makes the overdue report branch reachable.
        If FlatCheckBox4.Checked = True Then
            FlatCheckBox2.Checked = False
            FlatCheckBox3.Checked = False
        End If
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub
End Class
End Namespace
