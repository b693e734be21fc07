' Lets a user list personal loan requests in a date range and mark which to authorize, then sends
' the marked set to SentSolicitudPrestamoCliente. On load the form builds the empty dtDetalle
' table, resets the dates and reads its gradient colors from ElriVo.xml, which it writes back on
' closing. Leaving Fecha2 runs CargarDetalle, which queries requests, formats amount, interest and
' term through the hidden TxtMoneda formatters and binds dtDetalle to dgDetalle. A click on a grid
' row flips its AUTORIZADO flag. cmdProcesar needs at least one flagged row and a confirmation
' before it calls AutorizarSolicitud with the whole table.
Namespace Prestamos
Public Class AutorizacionPrestamosPersonales
    Inherits System.Windows.Forms.Form
    Dim SentSolicitudPrestamoCliente As New SentSolicitudPrestamoCliente.SolicitudPrestamoCliente

    ''' <summary>
    ''' Scratch row that CargarDetalle reuses for each record it copies in.
    ''' </summary>
    Dim newRow1 As DataRow
    ''' <summary>
    ''' Working table behind dgDetalle, built by MakeTableDetalle; its row order is the order the
    ''' grid shows and the order MouseUp indexes into.
    ''' </summary>
    Dim dtDetalle As DataTable
    'Declaracion de variables.
    Dim canDecimales As Integer
    ''' <summary>
    ''' Color names captured by ColorChanged and written to ElriVo.xml by _Closing.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String
    ''' <summary>
    ''' These formatters are not added to the form here; CargarDetalle sets their decimals and text
    ''' to format the amount (1), interest (3) and term (4) before copying the text into dtDetalle.
    ''' </summary>
    Dim TxtMoneda1 As New TxtMoneda.TxtMoneda
    Dim TxtMoneda2 As New TxtMoneda.TxtMoneda
    Dim TxtMoneda3 As New TxtMoneda.TxtMoneda
    Dim TxtMoneda4 As New TxtMoneda.TxtMoneda

    ''' <summary>
    ''' Runs when either gradient color changes; Refresh repaints the background with the new
    ''' colors, and the names are kept for saving on close.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        ' If a button has been chosen, repaint the form.
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Paints the whole client area with a diagonal gradient from TopLeftColor to BottomRightColor
    ''' in place of the normal background fill; an exception while building or filling is caught so
    ''' painting goes on, and the brush is disposed in Finally.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim lgbBrush As System.Drawing.Brush

        ' Create LinearGradientBrush.
        Try
            lgbBrush = New System.Drawing.Drawing2D.LinearGradientBrush( _
                Me.ClientRectangle, TopLeftColor.Color, _
                BottomRightColor.Color, _
                System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(lgbBrush, Me.ClientRectangle)
        Catch
        Finally
            If Not lgbBrush Is Nothing Then
                lgbBrush.Dispose()
            End If
        End Try


    End Sub

    ''' <summary>
    ''' The gradient is sized to ClientRectangle, so a resize needs a full repaint or the old
    ''' gradient would stay stretched over the new area.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Loads ElriVo.xml from the folder of the running assembly and scans the add entries under
    ''' configuration/Usuario; keys are the form Name followed by Color1 or Color2, so for a form
    ''' named X it looks for XColor1 and XColor2 and turns their value text into colors with
    ''' Color.FromName.
    ''' </summary>
    Private Sub Configuraciones()
        ''lectura del archivo de configuración
        Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim Directorio As String = asm.Location
        Dim Directorio2 As String = Directorio
        Dim Info As IO.FileInfo

        Directorio2 = System.IO.Path.GetDirectoryName(Directorio)
        Info = New System.IO.FileInfo(Directorio2 & "\ElriVo.xml") 'PATH COMPLETO Y NOMBRE DEL ARCHIVO
        '----------------------------------
        Dim config As System.Xml.XmlDocument
        Dim LLENAR As System.Xml.XmlNode
        config = New System.Xml.XmlDocument()
        ' Load throws if the file is missing or is not valid XML; nothing here catches it, so the
        ' error reaches the Load handler.
        config.Load(Info.FullName)
        'CARGAR EL DOCUMENTO
        For Each LLENAR In config("configuration")("Usuario")
            If LLENAR.Name = "add" Then
                If LLENAR.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then

                    TopLeftColor.Color = Color.FromName(LLENAR.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If LLENAR.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then

                    BottomRightColor.Color = Color.FromName(LLENAR.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' Mirror of Configuraciones: rewrites the value attribute of the XColor1 and XColor2 entries
    ''' with the saved names and saves the whole document back to the same path; keys not already in
    ''' the file are not added.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim Directorio As String = asm.Location
        Dim Directorio2 As String = Directorio
        Dim Info As IO.FileInfo
        Dim Nodo As System.Xml.XmlNode

        Directorio2 = System.IO.Path.GetDirectoryName(Directorio)
        Info = New System.IO.FileInfo(Directorio2 & "\ElriVo.xml") 'PATH COMPLETO Y NOMBRE DEL ARCHIVO
        '----------------------------------
        Dim config As System.Xml.XmlDocument
        'tengo que cargar el documento
        config = New System.Xml.XmlDocument()
        config.Load(Info.FullName)
        'CARGAR EL DOCUMENTO
        For Each Nodo In config("configuration")("Usuario")
            If Nodo.Name = "add" Then
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    Nodo.Attributes.GetNamedItem("value").Value = Color1

                End If
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    Nodo.Attributes.GetNamedItem("value").Value = Color2

                End If
            End If

        Next
        config.Save(Info.FullName)
    End Sub
    ''' <summary>
    ''' Closes the form on Esc (character code 27); Texto attaches it to the form's KeyPress event.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        Select Case KeyAscii
            Case 27
                Call Me.Close()
        End Select
    End Sub
    ''' <summary>
    ''' Resets the screen to its starting state: Fecha1 gets the first day of the current month
    ''' (month 3 gives "01/03/" plus the year) and Fecha2 gets today; rows, styles and grid binding
    ''' are cleared. dtDetalle must already exist, which is why Load calls MakeTableDetalle first.
    ''' </summary>
    Private Sub Limpiar()
        Fecha1.ResetText()
        Fecha2.ResetText()
        Fecha1.Text = "01/" + Today.Month.ToString("D2") + "/" & Today.Year
        Fecha2.Text = Today.ToShortDateString

        dtDetalle.Rows.Clear()
        dgDetalle.TableStyles.Clear()
        dgDetalle.DataSource = Nothing
        Fecha1.Focus()

    End Sub
    Private Sub Texto()
        Label1.Text = "Desde Fecha"
        Label2.Text = "Hasta Fecha"
        cmdProcesar.Text = "&Procesar"
        cmdLimpiar.Text = "&Limpiar"

        Tool1.SetToolTip(Me.cmdProcesar, "Procesa la autotización de los Préstamos")
        Tool1.SetToolTip(Me.cmdLimpiar, "Limpia la pantalla")

        ' AddHandler runs each time Texto is called; it is only called from Load, so Salir is
        ' attached once.
        AddHandler Me.KeyPress, AddressOf Salir


    End Sub

    ''' <summary>
    ''' The order matters: MakeTableDetalle creates dtDetalle before Limpiar clears its rows, and
    ''' Configuraciones runs last so the stored colors apply before the first paint.
    ''' </summary>
    Private Sub AutorizacionPrestamosPersonales_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Texto()
        MakeTableDetalle()

        Limpiar()
        Configuraciones()
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub

    ''' <summary>
    ''' Guard: with no rows it leaves silently, and with rows but none flagged it asks the user to
    ''' pick at least one. The whole dtDetalle is passed, unflagged rows included, with UsuCodigo
    ''' and EmpCodigo; on success the screen is cleared, otherwise focus returns to Fecha2.
    ''' </summary>
    Private Sub cmdAutorizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdProcesar.Click

        If dtDetalle.Rows.Count > 0 Then
            Dim k As Integer = 0
            Dim m As Integer = 0
            Dim i As Integer
            For i = m To dtDetalle.Rows.Count - 1
                If dtDetalle.Rows(i)("AUTORIZADO") = True Then
                    k = k + 1
                End If
            Next
            If k = 0 Then
                Mensaje("Seleccione la/s solicitud/es...", Nothing)
                Exit Sub
            End If
        Else
            Exit Sub
        End If

        If MsgBox("¿Está seguro de realizar este proceso?", vbQuestion + vbOKCancel, "Préstamos Personales") = vbOK Then
            If SentSolicitudPrestamoCliente.AutorizarSolicitud(dtDetalle, UsuCodigo, EmpCodigo) Then
                Mensaje("Solicitudes Aprobadas", Nothing)
                Call Limpiar()
            Else
                Mensaje("Las solicitudes no fueron aprobadas", Nothing)
                Fecha2.Focus()
            End If

        Else
            Fecha2.Focus()
        End If
    End Sub
    '-----------------------------------------DataGrid---------------------------
    Private Sub MakeTableDetalle()
        ' Creates a fresh table each call, so CargarDetalle gets empty columns every time it
        ' reloads.
        dtDetalle = New DataTable("DtDetalle")
        dtDetalle.Clear()

        ' Code columns keep the ids; the NUM and DES text columns hold what the grid shows.
        ' MONTOSOLICITADO, INTERES and PLAZO are strings because they store already formatted
        ' text.
        Dim clmColumnDetLIN As DataColumn = New DataColumn("LIN", GetType(System.Int64))
        Dim clmColumnDetCODSOLICITUD As DataColumn = New DataColumn("CODSOLICITUD", GetType(System.Int64))
        Dim clmColumnDetNUMSOLICITUD As DataColumn = New DataColumn("NUMSOLICITUD", GetType(System.Int64))
        Dim clmColumnDetCODCLIENTE As DataColumn = New DataColumn("CODCLIENTE", GetType(System.Int64))
        Dim clmColumnDetNUMCLIENTE As DataColumn = New DataColumn("NUMCLIENTE", GetType(System.String))
        Dim clmColumnDetDESCLIENTE As DataColumn = New DataColumn("DESCLIENTE", GetType(System.String))

        Dim clmColumnDetCODMONEDA As DataColumn = New DataColumn("CODMONEDA", GetType(System.Int64))
        Dim clmColumnDetNUMMONEDA As DataColumn = New DataColumn("NUMMONEDA", GetType(System.String))
        Dim clmColumnDetDECIMALES As DataColumn = New DataColumn("DECIMALES", GetType(System.Int64))

        Dim clmColumnDetFECHASOLICITUD As DataColumn = New DataColumn("FECHASOLICITUD", GetType(System.String))
        Dim clmColumnDetMONTOSOLICITADO As DataColumn = New DataColumn("MONTOSOLICITADO", GetType(System.String))
        Dim clmColumnDetINTERES As DataColumn = New DataColumn("INTERES", GetType(System.String))
        Dim clmColumnDetPLAZO As DataColumn = New DataColumn("PLAZO", GetType(System.String))
        Dim clmColumnDetOBSERVACION As DataColumn = New DataColumn("OBSERVACION", GetType(System.String))
        ' The only column the user changes; CargarDetalle starts it at False and MouseUp toggles
        ' it.
        Dim clmColumnDetAUTORIZADO As DataColumn = New DataColumn("AUTORIZADO", GetType(System.Boolean))


        dtDetalle.Columns.Add(clmColumnDetLIN)
        dtDetalle.Columns.Add(clmColumnDetCODSOLICITUD)
        dtDetalle.Columns.Add(clmColumnDetNUMSOLICITUD)
        dtDetalle.Columns.Add(clmColumnDetCODCLIENTE)
        dtDetalle.Columns.Add(clmColumnDetNUMCLIENTE)
        dtDetalle.Columns.Add(clmColumnDetDESCLIENTE)
        dtDetalle.Columns.Add(clmColumnDetCODMONEDA)
        dtDetalle.Columns.Add(clmColumnDetNUMMONEDA)
        dtDetalle.Columns.Add(clmColumnDetDECIMALES)
        dtDetalle.Columns.Add(clmColumnDetFECHASOLICITUD)
        dtDetalle.Columns.Add(clmColumnDetMONTOSOLICITADO)
        dtDetalle.Columns.Add(clmColumnDetINTERES)
        dtDetalle.Columns.Add(clmColumnDetPLAZO)
        dtDetalle.Columns.Add(clmColumnDetOBSERVACION)
        dtDetalle.Columns.Add(clmColumnDetAUTORIZADO)
    End Sub
    ''' <summary>
    ''' Builds the grid style: every text column is read-only and only AUTORIZADO can be edited.
    ''' DataGridTextMultiColumn comes from elsewhere in the program.
    ''' </summary>
    Private Sub MakeStyleDetalle()
        Dim tsTableStyleDet As New DataGridTableStyle
        Dim tcTextColumn As DataGridTextMultiColumn
        tsTableStyleDet.MappingName = "dtDetalle"
        tsTableStyleDet.AlternatingBackColor = Color.LightGray
        ' With sorting off, grid rows stay in table order, which MouseUp relies on when it indexes
        ' dtDetalle with the hit-test row.
        tsTableStyleDet.AllowSorting = False

        tcTextColumn = New DataGridTextMultiColumn
        tcTextColumn.MappingName = "LIN"
        tcTextColumn.HeaderText = "Nº"
        tcTextColumn.Width = 30
        tcTextColumn.ReadOnly = True
        tsTableStyleDet.GridColumnStyles.Add(tcTextColumn)

        tcTextColumn = New DataGridTextMultiColumn
        tcTextColumn.MappingName = "NUMSOLICITUD"
        tcTextColumn.HeaderText = "Nº Solicitud"
        tcTextColumn.Width = 75
        tcTextColumn.ReadOnly = True
        tsTableStyleDet.GridColumnStyles.Add(tcTextColumn)

        tcTextColumn = New DataGridTextMultiColumn
        tcTextColumn.MappingName = "NUMCLIENTE"
        tcTextColumn.HeaderText = "Socio"
        tcTextColumn.Width = 70
        tcTextColumn.ReadOnly = True
        tsTableStyleDet.GridColumnStyles.Add(tcTextColumn)

        tcTextColumn = New DataGridTextMultiColumn
        tcTextColumn.MappingName = "DESCLIENTE"
        tcTextColumn.HeaderText = ""
        tcTextColumn.Width = 200
        tcTextColumn.ReadOnly = True
        tsTableStyleDet.GridColumnStyles.Add(tcTextColumn)

        tcTextColumn = New DataGridTextMultiColumn
        tcTextColumn.MappingName = "FECHASOLICITUD"
        tcTextColumn.HeaderText = "Fecha"
        tcTextColumn.Width = 80
        tcTextColumn.ReadOnly = True
        tsTableStyleDet.GridColumnStyles.Add(tcTextColumn)

        tcTextColumn = New DataGridTextMultiColumn
        tcTextColumn.MappingName = "MONTOSOLICITADO"
        tcTextColumn.HeaderText = "Monto Solicitado"
        tcTextColumn.Width = 100
        tcTextColumn.ReadOnly = True
        tsTableStyleDet.GridColumnStyles.Add(tcTextColumn)

        tcTextColumn = New DataGridTextMultiColumn
        tcTextColumn.MappingName = "INTERES"
        tcTextColumn.HeaderText = "Interes"
        tcTextColumn.Width = 60
        tcTextColumn.ReadOnly = True
        tsTableStyleDet.GridColumnStyles.Add(tcTextColumn)

        tcTextColumn = New DataGridTextMultiColumn
        tcTextColumn.MappingName = "PLAZO"
        tcTextColumn.HeaderText = "Plazo"
        tcTextColumn.Width = 50
        tcTextColumn.ReadOnly = True
        tsTableStyleDet.GridColumnStyles.Add(tcTextColumn)

        tcTextColumn = New DataGridTextMultiColumn
        tcTextColumn.MappingName = "OBSERVACION"
        tcTextColumn.HeaderText = "Observación"
        ' The other columns take 745 pixels in all, so this one fills what is left of the form
        ' width: a form 1200 wide gives 360.
        tcTextColumn.Width = Me.Width - 840
        tcTextColumn.ReadOnly = True
        tsTableStyleDet.GridColumnStyles.Add(tcTextColumn)

        Dim tcBoolColumn As New DataGridBoolColumn
        tcBoolColumn.MappingName = "AUTORIZADO"
        tcBoolColumn.HeaderText = "Autorizado"
        tcBoolColumn.Width = 80
        tcBoolColumn.TrueValue = True
        tcBoolColumn.FalseValue = False
        ' AllowNull False keeps the check box two-state, matching the True/False tests in
        ' cmdAutorizar and MouseUp.
        tcBoolColumn.AllowNull = False
        tcBoolColumn.Alignment = HorizontalAlignment.Center
        tcBoolColumn.ReadOnly = False
        tsTableStyleDet.GridColumnStyles.Add(tcBoolColumn)


        tsTableStyleDet.PreferredRowHeight = 35
        tsTableStyleDet.SelectionBackColor = Color.SteelBlue
        tsTableStyleDet.HeaderFont = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        dgDetalle.CaptionText = "Solicitudes"

        ' Clearing before Add means repeated loads do not stack several styles on the grid.
        dgDetalle.TableStyles.Clear()

        dgDetalle.TableStyles.Add(tsTableStyleDet)

    End Sub

    ''' <summary>
    ''' Any character not found in StringCadena is blocked by setting KeyAscii to 0 and marking the
    ''' event handled. Enter moves to Fecha2, and "*" (code 42) shows Fecha1's Mensaje text.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = System.Windows.Forms.Keys.Enter Then
                Call Fecha2.Focus()
            End If

            If KeyAscii = 42 Then
                Call Mensaje(Fecha1.Mensaje, Nothing)
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same filter as Fecha1_KeyPress, but Enter moves focus to cmdProcesar.
    ''' </summary>
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = System.Windows.Forms.Keys.Enter Then
                Call cmdProcesar.Focus()
            End If
            If KeyAscii = 42 Then
                Call Mensaje(Fecha2.Mensaje, Nothing)
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Up (38) and Down (40) both jump between the two date fields, since there are only two;
    ''' setting Handled keeps the control from using the arrow itself.
    ''' </summary>
    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case 38
                Call Fecha2.Focus()
                e.Handled = True
            Case 40
                Call Fecha2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case 38
                Call Fecha1.Focus()
                e.Handled = True
            Case 40
                Call Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Call Mensaje(Fecha1.Mensaje, Nothing)
    End Sub

    ''' <summary>
    ''' Only leaving Fecha2 with a date loads the grid; changing Fecha1 alone does not reload it.
    ''' </summary>
    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Call Mensaje(Fecha2.Mensaje, Nothing)
        If Fecha2.FechaCadena <> "" Then
            Call CargarDetalle()
        End If
    End Sub

    ''' <summary>
    ''' Reloads the grid from the two dates. Each branch adds a fragment that begins with AND and
    ''' casts the date text to DATETIME; single quotes are doubled so date text cannot end the SQL
    ''' literal. With both dates empty the fragment stays empty and only EmpCodigo narrows the
    ''' query.
    ''' </summary>
    Private Sub CargarDetalle()
        Dim cantidad As Integer
        Dim i As Integer

        Dim dstDetalle As New DataTable
        Dim strCondicion As String
        dstDetalle.Rows.Clear()
        dtDetalle = New DataTable
        strCondicion = ""
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            strCondicion = strCondicion & " AND FECHASOLICITUD >= CAST('" & Replace(Fecha1.FechaCadena, "'", "''") & "' AS DATETIME) AND FECHASOLICITUD <= CAST('" & Replace(Fecha2.FechaCadena, "'", "''") & "' AS DATETIME) "
        ElseIf Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            strCondicion = strCondicion & " AND FECHASOLICITUD >= CAST('" & Replace(Fecha1.FechaCadena, "'", "''") & "' AS DATETIME) "
        ElseIf Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            strCondicion = strCondicion & " AND FECHASOLICITUD <= CAST('" & Replace(Fecha2.FechaCadena, "'", "''") & "' AS DATETIME) "
        End If

        dstDetalle = SentSolicitudPrestamoCliente.DsRecorrerDatosSolicitud(strCondicion, EmpCodigo)

        ' Rebuilds dtDetalle with its columns; the bare table made above has none, so the copy
        ' below needs this call.
        MakeTableDetalle()
        Try
            For i = 0 To dstDetalle.Rows.Count - 1


                ' LIN is 1-based: an empty table gives 1, and the new row then sits at index
                ' cantidad - 1, which the following assignments use to fill it after it is added.
                cantidad = dtDetalle.Rows.Count + 1

                newRow1 = dtDetalle.NewRow()

                newRow1("LIN") = cantidad
                dtDetalle.Rows.Add(newRow1)

                dtDetalle.Rows(cantidad - 1)("CODSOLICITUD") = dstDetalle.Rows(i)("CODSOLICITUD")
                dtDetalle.Rows(cantidad - 1)("NUMSOLICITUD") = dstDetalle.Rows(i)("NUMSOLICITUD")
                dtDetalle.Rows(cantidad - 1)("FECHASOLICITUD") = dstDetalle.Rows(i)("FECHASOLICITUD")
                dtDetalle.Rows(cantidad - 1)("CODCLIENTE") = dstDetalle.Rows(i)("CODCLIENTE")
                dtDetalle.Rows(cantidad - 1)("NUMCLIENTE") = dstDetalle.Rows(i)("NUMCLIENTE")
                dtDetalle.Rows(cantidad - 1)("DESCLIENTE") = dstDetalle.Rows(i)("DESCLIENTE")

                dtDetalle.Rows(cantidad - 1)("CODMONEDA") = dstDetalle.Rows(i)("CODMONEDA")
                dtDetalle.Rows(cantidad - 1)("NUMMONEDA") = dstDetalle.Rows(i)("NUMMONEDA")
                dtDetalle.Rows(cantidad - 1)("DECIMALES") = dstDetalle.Rows(i)("DECIMALES")

                dtDetalle.Rows(cantidad - 1)("OBSERVACION") = dstDetalle.Rows(i)("OBSERVACION")

                ' A DECIMALES value of 1 shows the amount with CANDECIMALESIMPORTE decimals, any
                ' other value with none; interest always gets 2 decimals and term 0.
                If dtDetalle.Rows(cantidad - 1)("DECIMALES") = "1" Then
                    TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
                Else
                    TxtMoneda1.TxtMonedaDecimales = 0
                End If
                TxtMoneda3.TxtMonedaDecimales = 2
                TxtMoneda4.TxtMonedaDecimales = 0

                ' Each value goes into a formatter, through TextoSQL, and its resulting Text is
                ' what the grid shows.
                TxtMoneda1.Text = dstDetalle.Rows(i)("MONTOSOLICITADO")
                TxtMoneda1.TextoSQL(TxtMoneda1.Text)
                dtDetalle.Rows(cantidad - 1)("MONTOSOLICITADO") = TxtMoneda1.Text

                TxtMoneda3.Text = dstDetalle.Rows(i)("INTERES")
                TxtMoneda3.TextoSQL(TxtMoneda3.Text)
                dtDetalle.Rows(cantidad - 1)("INTERES") = TxtMoneda3.Text

                TxtMoneda4.Text = dstDetalle.Rows(i)("PLAZO")
                TxtMoneda4.TextoSQL(TxtMoneda4.Text)


                dtDetalle.Rows(cantidad - 1)("PLAZO") = TxtMoneda4.Text
                ' Every loaded request starts unflagged, so the user must mark each one to be
                ' authorized.
                dtDetalle.Rows(cantidad - 1)("AUTORIZADO") = False

                TxtMoneda1.Text = ""
            Next
            Call MostrarDataGrid()
            cmdProcesar.Focus()
        Catch err As Exception
            MsgBox(err.ToString)
        Finally
            dstDetalle.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Binds dtDetalle and puts the current cell on the last row's first column; with no rows it
    ''' removes style and binding so the old list does not stay on screen.
    ''' </summary>
    Private Sub MostrarDataGrid()

        If dtDetalle.Rows.Count <> 0 Then
            MakeStyleDetalle()

            Me.dgDetalle.DataSource = dtDetalle
            Dim row As Integer = dtDetalle.Rows.Count - 1
            Dim column As Integer = 0
            Dim currentCell As New DataGridCell(row, column)
            dgDetalle.CurrentCell = currentCell
        Else
            dgDetalle.TableStyles.Clear()
            dgDetalle.DataSource = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Any mouse release over the grid flips AUTORIZADO on the row under the pointer. A click on
    ''' the caption, headers or empty area gives a negative row, so indexing dtDetalle throws and
    ''' the Catch asks the user to pick a line; focus always ends on cmdProcesar.
    ''' </summary>
    Private Sub dgDetalle_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgDetalle.MouseUp
        Try
            Dim dg As DataGrid = CType(sender, DataGrid)
            Dim ht As DataGrid.HitTestInfo = dg.HitTest(e.X, e.Y)
            dg.Select(ht.Row)
            Dim col As Integer = ht.Column
            If dtDetalle.Rows(ht.Row)("AUTORIZADO") = True Then
                dtDetalle.Rows(ht.Row)("AUTORIZADO") = False
            Else
                dtDetalle.Rows(ht.Row)("AUTORIZADO") = True
            End If
            cmdProcesar.Focus()
        Catch ex As Exception
            Mensaje("Seleccione una linea", WinPopup1)
            Me.cmdProcesar.Focus()
        End Try
    End Sub


    Private Sub Fecha2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha2.TextChanged

    End Sub
End Class
End Namespace
