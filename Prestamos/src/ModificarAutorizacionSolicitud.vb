' Lets the user look up a loan request by its number, fill the form with the request's loan,
' client, loan type, amount and currency, and save a change through
' SolicitudPrestamoCliente.ModificarSolicitudPrestamo once the loan linked to the request has been
' deleted. Control runs from TextBox4 (typed number or '*' lookup) to TextBox4_Validated, which
' stores the request key in codSolicitud and fills the fields. cmdModificar then arms cmdGrabar by
' changing its caption to "&Grabar Mod.", and ModificarSolicitudPrestamo tests that caption before
' it saves. The gradient colors are read from ElriVo.xml at load and written back on closing.
Namespace Prestamos
Partial Public Class ModificarAutorizacionSolicitud

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    ''' <summary>
    ''' Set only in ColorChanged; _Closing writes these names into ElriVo.xml as the form's Color1
    ''' and Color2 entries.
    ''' </summary>
    Private color1 As String
    Private color2 As String

    Private SentSolicitudPrestamoCliente As New SentSolicitudPrestamoCliente.SolicitudPrestamoCliente
    Private sentFuncion As New Funcion.Funcion
    Private sentVentas As New SentVentas.Ventas

    Private codSucursal As Long
    Private dtDetalle As DataTable
    Private dtCobranza As DataTable
    Private sucursal As Long
    Private moneda As Long

    Public codSolicitudAnterior As String
    ''' <summary>
    ''' Internal key (CODSOLICITUD) of the request typed in TextBox4, kept as a string; it is
    ''' compared to zero to decide whether a request was found, and it is reset to "0" when the
    ''' request is already deauthorized.
    ''' </summary>
    Private codSolicitud As String
    Private estadoEliminadoPrestamo As String
    Private estadoAutorizadoSolicitud As Long

#Region " Colores "
    ''' <summary>
    ''' Refresh repaints the gradient with the new colors; the color names are kept so the closing
    ''' handler can persist them.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        color1 = TopLeftColor.Color.Name.ToString
        color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Fills the whole client area with a diagonal gradient from TopLeftColor to BottomRightColor;
    ''' exceptions are swallowed, for example LinearGradientBrush rejecting a zero-size rectangle on
    ''' a minimized form, and the brush is disposed in Finally whether or not it was created.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim lgBrush As Brush

        Try
            ' Llenar el area con el degrade
            lgBrush = New Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(lgBrush, Me.ClientRectangle)
        Catch
        Finally
            If Not lgBrush Is Nothing Then
                lgBrush.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' The gradient is sized to the client rectangle, so it must be repainted at every resize.
    ''' </summary>
    Private Sub Caja_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub
#End Region

    ''' <summary>
    ''' Texto creates the tables and fonts and wires Escape, Limpiar resets the fields, and
    ''' Configuraciones loads the saved colors; focus then goes to the request number box.
    ''' </summary>
    Private Sub ModificarVendedor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Principal.AsignarEventos(Me)
        Texto()
        Limpiar()
        Configuraciones()
        Me.ActiveControl = TextBox4
        TextBox4.Focus()
        TextBox4.Select()
        TextBox4.Focus()

    End Sub

    Private Sub Texto()
        dtDetalle = New DataTable("DETALLE")
        dtCobranza = New DataTable("COBRANZA")

        Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TextBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TextBox4.ForeColor = Color.IndianRed

        Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10, FontStyle.Bold)
        Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TxtMoneda4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 10, FontStyle.Bold)
        ' Escape (ASCII 27) closes the form through Salir.
        AddHandler KeyPress, AddressOf Salir

    End Sub

    ''' <summary>
    ''' Resets every field; a Tag of 0 means no key has been chosen for that box, and TextBox2 is
    ''' left read-only.
    ''' </summary>
    Private Sub Limpiar()
        TextBox3.Tag = 0
        TextBox3.Text = ""
        Label20.Text = ""
        TextBox4.Tag = 0
        TextBox4.Text = ""
        Fecha1.Text = ""
        TextBox5.Text = ""
        TextBox1.Tag = 0
        TextBox1.Text = ""
        Label4.Text = ""
        TextBox2.Tag = 0
        TextBox2.Text = ""
        Label7.Text = ""

        TextBox2.ReadOnly = True
        TxtMoneda4.Text = ""
        TxtMoneda4.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        codSucursal = 0
        TextBox4.Focus()
    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml from the folder of the executing assembly and, for each add element under
    ''' configuration/Usuario whose key is the form name plus "Color1" or "Color2", sets the
    ''' matching color with Color.FromName; for this form the keys are
    ''' "ModificarAutorizacionSolicitudColor1" and "ModificarAutorizacionSolicitudColor2". A missing
    ''' file or element raises an exception that is not caught here.
    ''' </summary>
    Sub Configuraciones()
        Dim xDoc As System.Xml.XmlDocument
        Dim nodeElems As System.Collections.IEnumerator
        Dim CmpNodo As System.Xml.XmlNode
        Dim str As String

        '//USO DE XML
        Dim FilePath As System.IO.FileInfo
        Dim PathÑ As String
        Dim Asm As System.Reflection.Assembly

        Asm = System.Reflection.Assembly.GetExecutingAssembly

        PathÑ = Asm.Location
        str = PathÑ
        str = System.IO.Path.GetDirectoryName(PathÑ)
        FilePath = New System.IO.FileInfo(str & "\ElriVo.xml")
        xDoc = New System.Xml.XmlDocument
        ' No resolver, so the XML document does not fetch external DTDs or entities.
        xDoc.XmlResolver = Nothing

        xDoc.Load(FilePath.FullName)
        nodeElems = xDoc.Item("configuration").Item("Usuario").GetEnumerator

        Do While (nodeElems.MoveNext())

            CmpNodo = nodeElems.Current

            ' Other child nodes, such as comments, are skipped; checking the name first avoids
            ' reading key attributes from nodes that have none.
            If CmpNodo.Name = "add" Then

                If CmpNodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    TopLeftColor.Color = System.Drawing.Color.FromName(CmpNodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If CmpNodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    BottomRightColor.Color = System.Drawing.Color.FromName(CmpNodo.Attributes.GetNamedItem("value").Value.ToString)
                End If

            End If

        Loop

    End Sub

    ''' <summary>
    ''' Mirrors Configuraciones on the same file, but writes color1 and color2 into the value
    ''' attribute of the matching add entries; entries are only updated, never created, so missing
    ''' keys leave the file unchanged apart from being saved again.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        Dim xDoc As System.Xml.XmlDocument
        Dim nodeElems As System.Collections.IEnumerator
        Dim CmpNodo As System.Xml.XmlNode
        '//USO DE XML
        Dim FilePath As System.IO.FileInfo
        Dim PathÑ As String
        Dim Asm As System.Reflection.Assembly
        Dim str As String
        Asm = System.Reflection.Assembly.GetExecutingAssembly
        PathÑ = Asm.Location
        str = PathÑ
        str = System.IO.Path.GetDirectoryName(PathÑ)
        FilePath = New System.IO.FileInfo(str & "\ElriVo.xml")
        xDoc = New System.Xml.XmlDocument
        xDoc.XmlResolver = Nothing

        '//FIN

        xDoc.Load(FilePath.FullName)
        nodeElems = xDoc.Item("configuration").Item("Usuario").GetEnumerator
        Do While (nodeElems.MoveNext())

            CmpNodo = nodeElems.Current

            If CmpNodo.Name = "add" Then

                If CmpNodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    CmpNodo.Attributes.GetNamedItem("value").Value = color1
                End If
                If CmpNodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    CmpNodo.Attributes.GetNamedItem("value").Value = color2
                End If

            End If

        Loop

        ' Overwrites ElriVo.xml in place with the updated values.
        xDoc.Save(FilePath.FullName)

    End Sub

    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar)) : If KeyAscii = 27 Then Me.Close()
    End Sub

    ''' <summary>
    ''' Records the current request as the previous one, swaps which button is enabled, and sets the
    ''' caption that ModificarSolicitudPrestamo uses as its signal to save.
    ''' </summary>
    Private Sub cmdModificar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdModificar.Click

        codSolicitudAnterior = codSolicitud
        DeshabilitarBotones()
        cmdGrabar.Text = "&Grabar Mod."
        cmdGrabar.Focus()

    End Sub

    Private Sub DeshabilitarBotones()
        cmdModificar.Enabled = False
        cmdGrabar.Enabled = True
    End Sub

    Private Sub HabilitarBotones()
        cmdModificar.Enabled = True
        cmdGrabar.Enabled = False
    End Sub

    ''' <summary>
    ''' Saves only when a request number is present, the request's latest loan is marked deleted,
    ''' the caption is "&amp;Grabar Mod." and the user confirms. Whatever the outcome, it restores
    ''' the caption and buttons and makes the request number editable again.
    ''' </summary>
    Private Sub ModificarSolicitudPrestamo()

        Dim eliminadoPrestamo As String

        If TextBox4.Text = "" Then
            Principal.Mensaje("Ingrese un Número de Solicitud")
            TextBox4.Focus()
        Else
            ' The loans are ordered by NUMPRESTAMO descending, so the value taken is the key of
            ' the most recent loan for this request.
            eliminadoPrestamo = sentFuncion.ExecuteScalar(" SELECT " & vbCrLf _
                        & " PC.CODPRESTAMO " & vbCrLf _
                        & " FROM PRESTAMOCABECERA PC " & vbCrLf _
                        & " INNER JOIN PRESTAMOSOLICITUD PS ON PS.CODSOLICITUD = PC.CODSOLICITUD " & vbCrLf _
                        & " WHERE PS.CODSOLICITUD = " & codSolicitud _
                        & " " & vbCrLf _
                        & " ORDER BY PC.NUMPRESTAMO DESC ")

            ' A deleted flag that compares equal to False means the loan still exists, so the save
            ' is refused and the user is sent back to the number box.
            If sentFuncion.Validar_Tabla("ELIMINADO", "PRESTAMOCABECERA", "CODPRESTAMO", Val(eliminadoPrestamo), Principal.EmpCodigo) = False Then
                Principal.Mensaje("Aún no se ha eliminado el Préstamo asociado a la Solicitud " & TextBox4.Text _
                                  & " " & vbCrLf & "Favor verificar en 'Movimientos/Préstamo'")
                TextBox4.Focus()
            Else
                If cmdGrabar.Text = "&Grabar Mod." Then
                    If MsgBox("¿Está seguro de modificar el estado de esta Solicitud?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Modificar Solicitud de Prestamo") = MsgBoxResult.Yes Then
                        ' codSolicitud comes from TextBox4_Validated, and moneda from the
                        ' request's CODMONEDA loaded there, so validation must have run before
                        ' this call.
                        If SentSolicitudPrestamoCliente.ModificarSolicitudPrestamo(Me.codSolicitud, TextBox4.Text, TextBox3.Tag, TextBox1.Text, Label4.Text, Fecha1.FechaCadena, moneda, TxtMoneda4.Text, Principal.EmpCodigo, Principal.SucCodigo, Principal.UsuCodigo) Then
                            Principal.Mensaje("Solicitud de Préstamo modificado correctamente")
                            Limpiar()
                        Else
                            Principal.Mensaje("Solicitud de Préstamo no ha sido modificado")
                        End If
                    End If
                End If

                ' If the armed caption is still present it is only reset to "&Grabar"; if the save
                ' path was not armed, the form is cleared instead.
                If cmdGrabar.Text = "&Grabar Mod." Then
                    cmdGrabar.Text = "&Grabar"
                Else
                    Limpiar()
                End If
                Me.HabilitarBotones()
                TextBox3.ReadOnly = True
                TextBox4.ReadOnly = False
                TextBox4.Focus()
            End If
        End If


    End Sub
    ''' <summary>
    ''' Loads the sale detail keyed by the request key held in TextBox4.Tag, using 0 as the second
    ''' argument.
    ''' </summary>
    Sub CargarDetalle()
        dtDetalle = sentVentas.DsRecorrerDetalle(Val(TextBox4.Tag), 0)
    End Sub
    ''' <summary>
    ''' Loads the installments keyed by TextBox4.Tag into dtCobranza.
    ''' </summary>
    Sub CargaFacturaCobrar()
        dtCobranza = sentVentas.DsRecorrerCuotas(Val(TextBox4.Tag))
    End Sub

    ''' <summary>
    ''' Enter moves to cmdModificar. '*' (ASCII 42) opens the voucher-type lookup only while the box
    ''' is editable; a key of "0" from the lookup clears the box, otherwise its key, number and
    ''' description are copied in, and the '*' is swallowed.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress

        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        If KeyAscii = 13 Then
            cmdModificar.Focus()
        End If

        If KeyAscii = 42 And TextBox3.ReadOnly = False Then
            Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante", _
                "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = "0" Then
                TextBox3.Tag = 0
                TextBox3.Text = ""
                Label20.Text = ""
            Else
                TextBox3.Tag = Campo_clave_tablas
                TextBox3.Text = Campo_numero_tablas
                Label20.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Only digits, Backspace, Enter and '*' pass; for example '7' is kept, while 'a' is zeroed and
    ''' marked handled. '*' searches requests that are not deleted and are authorized and whose loan
    ''' is deleted, and shows their date as dd/mm/yyyy. A non-zero pick sets Tag and Text, but the
    ''' other fields are filled only when the box is validated.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim strp As String = "0123456789" & Chr(8) & Chr(13) & Chr(42) 'Permite Dígitos, Retroceso, Enter y *
        If InStr(strp, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else

            If KeyAscii = 13 Then
                cmdModificar.Focus()
            End If

            If KeyAscii = 42 Then
                Buscar_Tabla("PRESTAMOSOLICITUD PS INNER JOIN PRESTAMOCLIENTE CL ON PS.CODCLIENTE = CL.CODCLIENTE " & _
                "INNER JOIN PRESTAMOCABECERA PC ON PC.CODSOLICITUD = PS.CODSOLICITUD", "RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)", _
                            "PS.CODSOLICITUD", "CONVERT(VARCHAR(18), PS.NUMSOLICITUD)", "Buscar Solicitud de Préstamo", _
                    "PS.ELIMINADO = 0 AND PC.ELIMINADO = 1 AND PS.AUTORIZADO = 1 AND PS.CODEMPRESA = ", "", "", _
                    "CONVERT(VARCHAR(10), PS.FECHASOLICITUD,103)", "Fecha de Solicitud", _
                    "", "", "", "", "", "", "")

                If CDbl(Campo_clave_tablas) <> 0 Then
                    TextBox4.Tag = Campo_clave_tablas
                    TextBox4.Text = Campo_numero_tablas
                End If
                KeyAscii = 0
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Up or Down arrow jumps straight to cmdModificar.
    ''' </summary>
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                cmdModificar.Focus()
            Case Keys.Down
                cmdModificar.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Same arrow-key shortcut as TextBox3, so both entry boxes lead to cmdModificar.
    ''' </summary>
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                cmdModificar.Focus()
            Case Keys.Down
                cmdModificar.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Checks the typed voucher-type number against TIPOCOMPROBANTE for the company and shows
    ''' whatever message the check returns.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Principal.Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdModificar, TextBox3, Label20, "CODCOMPROBANTE", _
               "TIPOCOMPROBANTE", "DESCOMPROBANTE", "NUMTIPOCOMPRO", Principal.EmpCodigo))
    End Sub

    ''' <summary>
    ''' Resolves the typed number to the request key (an empty box gives Val 0) and checks the cases
    ''' in order. With the loan deleted (1) and the request not authorized (0), the request is
    ''' reported as already deauthorized and cleared. With the request authorized (1), a warning is
    ''' shown and the fields are filled even if the loan is not deleted, because that branch comes
    ''' first; ModificarSolicitudPrestamo repeats the deletion check. If neither applies and the
    ''' loan is not deleted (0), the fill is skipped.
    ''' </summary>
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated

        codSolicitud = CStr(sentFuncion.Validar_Tabla("CODSOLICITUD", "PRESTAMOSOLICITUD", _
                    "NUMSOLICITUD", Val(TextBox4.Text), Principal.EmpCodigo))

        If CDbl(codSolicitud) <> 0 Then

            estadoEliminadoPrestamo = sentFuncion.ExecuteScalar(" SELECT PC.ELIMINADO " & vbCrLf _
                        & " FROM PRESTAMOCABECERA PC " & vbCrLf _
                        & " INNER JOIN PRESTAMOSOLICITUD PS ON PS.CODSOLICITUD = PC.CODSOLICITUD " & vbCrLf _
                        & " WHERE PS.CODSOLICITUD = " & codSolicitud _
                        & " " & vbCrLf _
                        & " ORDER BY PC.NUMPRESTAMO DESC")

            estadoAutorizadoSolicitud = sentFuncion.Validar_Tabla("AUTORIZADO", _
                        "PRESTAMOSOLICITUD", "CODSOLICITUD", codSolicitud, Principal.EmpCodigo)

            If CDbl(estadoEliminadoPrestamo) = 1 And estadoAutorizadoSolicitud = 0 Then
                Principal.Mensaje("Esta Solicitud ya ha sido desautorizada")
                codSolicitud = "0"
                Limpiar()
                TextBox4.Focus()
                Exit Sub
            ElseIf estadoAutorizadoSolicitud = 1 Then
                Principal.Mensaje("Se va a DesAutorizar esta Solicitud")
            ElseIf CDbl(estadoEliminadoPrestamo) = 0 Then
                Principal.Mensaje("Aún no se ha eliminado el Préstamo asociado a la Solicitud " & TextBox4.Text _
                                  & " " & vbCrLf & "Favor verificar en 'Movimientos/Préstamo'")
                TextBox4.Focus()
                Exit Sub
            End If

            ' Each lookup feeds the next: request key to loan key and number, loan to client key,
            ' then client number and "Apellido, Nombre".
            TextBox3.Tag = sentFuncion.Validar_Tabla("CODPRESTAMO", "PRESTAMOCABECERA", "CODSOLICITUD", Val(codSolicitud), Principal.EmpCodigo)
            TextBox3.Text = sentFuncion.Descripcion_Tabla("NUMPRESTAMO", "PRESTAMOCABECERA", _
                        "CODPRESTAMO", Val(TextBox3.Tag), Principal.EmpCodigo)
            TextBox1.Tag = sentFuncion.Validar_Tabla("CODCLIENTE", "PRESTAMOCABECERA", "CODPRESTAMO", Val(TextBox3.Tag), Principal.EmpCodigo)
            TextBox1.Text = sentFuncion.Descripcion_Tabla("NUMCLIENTE", "PRESTAMOCLIENTE", _
                        "CODCLIENTE", Val(TextBox1.Tag), Principal.EmpCodigo)
            Label4.Text = sentFuncion.Descripcion_Tabla("LTRIM(RTRIM(APELLIDO)+', '+RTRIM(NOMBRE))", "PRESTAMOCLIENTE", _
                        "CODCLIENTE", Val(TextBox1.Tag), Principal.EmpCodigo)

            ' Style 103 gives the request date as dd/mm/yyyy.
            Fecha1.Text = sentFuncion.Descripcion_Tabla("CONVERT(VARCHAR(10),FECHASOLICITUD,103)", "PRESTAMOSOLICITUD", _
                        "CODSOLICITUD", Val(codSolicitud), Principal.EmpCodigo)
            TextBox5.Text = sentFuncion.Descripcion_Tabla("CUOTAS", "PRESTAMOSOLICITUD", _
                        "CODSOLICITUD", Val(codSolicitud), Principal.EmpCodigo)
            TextBox2.Tag = sentFuncion.Descripcion_Tabla("CODTIPOPRESTAMO", "PRESTAMOSOLICITUD", _
                        "CODSOLICITUD", Val(codSolicitud), Principal.EmpCodigo)
            TextBox2.Text = sentFuncion.Descripcion_Tabla("NUMTIPOPRESTAMO", "TIPOPRESTAMO", _
                        "CODTIPOPRESTAMO", Val(TextBox2.Tag), Principal.EmpCodigo)
            ' The description is looked up by loan type number taken from TextBox2.Text, not by
            ' the key stored in TextBox2.Tag.
            Label7.Text = sentFuncion.Descripcion_Tabla("LTRIM(RTRIM(DESTIPOPRESTAMO))", "TIPOPRESTAMO", _
                        "NUMTIPOPRESTAMO", Val(TextBox2.Text), Principal.EmpCodigo)

            TxtMoneda4.Text = sentFuncion.Descripcion_Tabla("IMPORTE", "PRESTAMOSOLICITUD", "CODSOLICITUD", Val(codSolicitud), Principal.EmpCodigo)

            moneda = Principal.funcion.Validar_Tabla("CODMONEDA", "PRESTAMOSOLICITUD", _
                                                     "CODSOLICITUD", codSolicitud, Principal.EmpCodigo)

            ' A currency with 0 decimals shows whole amounts; any other value uses the
            ' application's default decimal count.
            If CDbl(Principal.funcion.Descripcion_Tabla("DECIMALES", "MONEDA", _
                                                        "CODMONEDA", moneda, Principal.EmpCodigo)) = 0 Then
                TxtMoneda4.TxtMonedaDecimales = 0
            Else
                TxtMoneda4.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
            End If
            ' The decimal count is set first, so TextoSQL receives the amount after the currency's
            ' precision is known.
            TxtMoneda4.TextoSQL(TxtMoneda4.Text)
            ' The number is locked once a request is loaded, until ModificarSolicitudPrestamo
            ' unlocks it.
            TextBox4.ReadOnly = True
        Else
            Limpiar()
        End If

    End Sub

    ''' <summary>
    ''' Enter moves to cmdGrabar. '*' opens no lookup here; while the box is editable it copies the
    ''' key, number and description left in the shared Campo_* values if that key is non-zero.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress

        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then cmdGrabar.Focus()

        If KeyAscii = 42 And TextBox2.ReadOnly = False Then ' Buscar
            If CDbl(Campo_clave_tablas) <> 0 Then
                TextBox2.Tag = Campo_clave_tablas
                TextBox2.Text = Campo_numero_tablas
                Label7.Text = Campo_descripcion_tablas
            End If

            e.Handled = True
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        ModificarSolicitudPrestamo()
    End Sub

    ''' <summary>
    ''' Runs only while cmdGrabar is enabled. It upper-cases the number, resolves it to a
    ''' TIPOPRESTAMO key, warns and refocuses when the key is 0, and otherwise shows the trimmed
    ''' description.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated

        If cmdGrabar.Enabled = True Then
            If TextBox2.Text.Trim.Length = 0 Then
                Principal.Mensaje("Debe ingresar el Código de Tipo de Préstamo")
            Else
                TextBox2.Text = TextBox2.Text.ToUpper
                Label7.Text = ""

                TextBox2.Tag = sentFuncion.Validar_Tabla("CODTIPOPRESTAMO", "TIPOPRESTAMO", "NUMTIPOPRESTAMO", Val(TextBox2.Text), Principal.EmpCodigo)
                If TextBox2.Tag = 0 Then
                    Principal.Mensaje("Codigo no existe... Verifique!!!")
                    TextBox2.Focus()
                Else
                    Label7.Text = sentFuncion.Descripcion_Tabla("LTRIM(RTRIM(DESTIPOPRESTAMO))", "TIPOPRESTAMO", "NUMTIPOPRESTAMO", Val(TextBox2.Text), Principal.EmpCodigo)
                End If

            End If
        End If
    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged

    End Sub
End Class
End Namespace
