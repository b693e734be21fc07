Namespace Prestamos
Partial Public Class SolicitudPrestamoCliente

    ''' <summary>
    ''' The default currency is the one with PRIORIDAD set; it loads its decimals and the day's rates.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Dim dtMonPredet As New DataTable
        Try
            dtMonPredet = funcion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD").Tables("Table")
            If dtMonPredet.Rows.Count <> 0 Then
                TextBox8.Tag = dtMonPredet.Rows(0).Item("CODMONEDA")
                TextBox8.Text = dtMonPredet.Rows(0).Item("NUMMONEDA")
                Label11.Text = dtMonPredet.Rows(0).Item("DESMONEDA")
                DecimalMoneda()
                MonedaCotizacion()
            Else
                Principal.Mensaje("No existe una moneda predeterminada")
            End If
        Catch
        End Try
    End Sub

    Private Sub MonedaCotizacion()
        Dim dtMonCoti As New DataTable
        Try
            dtMonCoti = funcion.Moneda_Cotizacion(EmpCodigo, TextBox8.Tag, Me.Fecha1.FechaCadena).Tables("Table")
            If dtMonCoti.Rows.Count <> 0 Then
                Me.TxtMoneda6.TextoSQL(CDec(dtMonCoti.Rows(0).Item("COTIZACION1VENTA")))
                Me.TxtMoneda3.TextoSQL(CDec(dtMonCoti.Rows(0).Item("COTIZACION2VENTA")))
            Else
                Principal.Mensaje("No existe una cotización cargada para la fecha " + Me.Fecha1.Text)
            End If
        Catch ex As Exception
        Finally
            dtMonCoti.Dispose()
        End Try
    End Sub

    Private Sub DecimalMoneda()
        If funcion.DecimalPrincipal(EmpCodigo) = False Then
            Me.TxtMoneda6.TxtMonedaDecimales = 0
        Else
            Me.TxtMoneda6.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If
        If Principal.funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox8.Tag, EmpCodigo) = "0" Then
            Me.TxtMoneda1.TxtMonedaDecimales = 0
        Else
            Me.TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If
    End Sub

    ''' <summary>
    ''' Reloads the co-signers of the request whose code is in TextBox1.Tag.
    ''' </summary>
    Private Sub CargarCodeudor()
        Dim dtRecorrer As New DataTable
        dtRecorrer = sentSolicitud.DsRecorrerCodeudor(Val(Me.TextBox1.Tag))
        AgregarNuevoCodeudor()
        dtCodeudor.Rows.Clear()
        Try
            For FilaRecorrer As Integer = 0 To dtRecorrer.Rows.Count - 1
                Me.TextBox4.Tag = dtRecorrer.Rows(FilaRecorrer).Item("CODCODEUDOR")
                Me.TextBox4.Text = dtRecorrer.Rows(FilaRecorrer).Item("NUMCODEUDOR")
                Me.Label7.Text = dtRecorrer.Rows(FilaRecorrer).Item("CODEUDOR")
                Call MakeDatasetCodeudor()
            Next
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            dtRecorrer.Dispose()
            Call MostrarDataGrid()
            Call AgregarNuevoCodeudor()
        End Try
    End Sub

    Private Sub MakeTableCodeudor()
        dtCodeudor = New DataTable("dtCodeudor")
        dtCodeudor.Columns.Add(New DataColumn("LIN", GetType(System.Int64)))
        dtCodeudor.Columns.Add(New DataColumn("CODCODEUDOR", GetType(System.Int64)))
        dtCodeudor.Columns.Add(New DataColumn("NUMCODEUDOR", GetType(System.Int32)))
        dtCodeudor.Columns.Add(New DataColumn("CODEUDOR", GetType(System.String)))
    End Sub

    Private Sub MakeStyleCodeudor()
        Dim TextCol As DataGridTextBoxColumn
        Dim ts As New DataGridTableStyle()
        ts.MappingName = "dtCodeudor"
        ts.AlternatingBackColor = Color.LightGray
        ts.AllowSorting = False
        ts.ReadOnly = True

        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "NUMCODEUDOR"
        TextCol.HeaderText = "Código"
        TextCol.Width = 100
        ts.GridColumnStyles.Add(TextCol)

        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "CODEUDOR"
        TextCol.HeaderText = "Codeudor"
        TextCol.Width = Me.Width - 200
        ts.GridColumnStyles.Add(TextCol)

        ts.SelectionBackColor = System.Drawing.Color.PaleGreen
        ts.HeaderBackColor = BottomRightColor.Color
        dgCodeudor.ReadOnly = True
        dgCodeudor.TableStyles.Clear()
        dgCodeudor.TableStyles.Add(ts)
    End Sub

    ''' <summary>
    ''' Term types of the request: days or months (months by default).
    ''' </summary>
    Private Sub CargarCombo()
        Dim bind_row As DataRow
        dtTipoPlazo = New System.Data.DataTable("TIPOPLAZO")
        dtTipoPlazo.Columns.Add(New System.Data.DataColumn("CODPLAZO", GetType(System.String)))
        dtTipoPlazo.Columns.Add(New System.Data.DataColumn("DESPLAZO", GetType(System.String)))

        bind_row = dtTipoPlazo.NewRow
        bind_row("CODPLAZO") = "D"
        bind_row("DESPLAZO") = "Días"
        dtTipoPlazo.Rows.Add(bind_row)

        bind_row = dtTipoPlazo.NewRow
        bind_row("CODPLAZO") = "M"
        bind_row("DESPLAZO") = "Mes/es"
        dtTipoPlazo.Rows.Add(bind_row)

        Me.ComboBox1.DataSource = dtTipoPlazo
        Me.ComboBox1.ValueMember = "CODPLAZO"
        Me.ComboBox1.DisplayMember = "DESPLAZO"
        Me.ComboBox1.SelectedIndex = 1
    End Sub

    ''' <summary>
    ''' "Nuevo" and "Último" pick the starting record in turn, so checking "Último" clears "Nuevo".
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked Then CheckBox1.Checked = False
    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox1.Focus()
            Case Keys.Down : TextBox6.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' The rates are taken for the request date, so a new date reloads them.
    ''' </summary>
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Principal.Mensaje(Fecha1.Mensaje)
        If Val(TextBox8.Tag) <> 0 Then MonedaCotizacion()
    End Sub

    ''' <summary>
    ''' The client must exist and must not be one of the co-signers; a client with a loan still
    ''' owing is only warned (F1 lists those loans).
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Principal.Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox3, Label5, "CODCLIENTE", "PRESTAMOCLIENTE", "RTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "ELIMINADO = 0 AND NUMCLIENTE", EmpCodigo))
        If cmdGrabar.Enabled = True And TextBox3.Text.Trim <> "" Then
            For i = 0 To Me.dtCodeudor.Rows.Count - 1
                If TextBox3.Text.Trim = dtCodeudor.Rows(i).Item("NUMCODEUDOR").ToString Then
                    Principal.Mensaje("El cliente fue ingresado como codeudor")
                    TextBox3.Text = ""
                    TextBox3.Tag = 0
                    Label5.Text = ""
                    TextBox3.Focus()
                    Exit Sub
                End If
            Next
            If sentSolicitud.DsRecorrerPrestamosVigentes(TextBox3.Text.Trim).Rows.Count > 0 Then
                Principal.Mensaje("El Cliente tiene préstamo con saldo pendiente. Presione F1 para visualizar.")
            End If
        End If
    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TxtMoneda1.Focus()
            Case Keys.Down : ComboBox1.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' The term takes whole numbers only: anything else typed or pasted is dropped.
    ''' </summary>
    Private Sub TextBox5_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged
        Dim soloDigitos As String = System.Text.RegularExpressions.Regex.Replace(TextBox5.Text, "[^0-9]", "")
        If soloDigitos <> TextBox5.Text Then TextBox5.Text = soloDigitos
    End Sub

    Private Sub TextBox8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.Validated
        Principal.Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox8, Label11, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", EmpCodigo))
        If TextBox8.Text = "" Then
            MonedaPredeterminada()
        Else
            DecimalMoneda()
            MonedaCotizacion()
        End If
    End Sub

    Private Sub TxtMoneda6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox8.Focus()
            Case Keys.Down : TxtMoneda1.Focus()
        End Select
    End Sub

    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TxtMoneda6.Focus()
            Case Keys.Down : TextBox5.Focus()
        End Select
    End Sub

    Private Sub MakeDatasetCodeudor()
        newRow1 = dtCodeudor.NewRow
        newRow1("LIN") = dtCodeudor.Rows.Count + 1
        newRow1("CODCODEUDOR") = Val(TextBox4.Tag)
        newRow1("NUMCODEUDOR") = Val(TextBox4.Text)
        newRow1("CODEUDOR") = Me.Label7.Text
        dtCodeudor.Rows.Add(newRow1)
    End Sub

    Private Sub MostrarDataGrid()
        Me.MakeStyleCodeudor()
        If dtCodeudor.Rows.Count <> 0 Then
            Me.dgCodeudor.DataSource = Me.dtCodeudor
            Me.dgCodeudor.CurrentCell = New DataGridCell(Me.dtCodeudor.Rows.Count - 1, 0)
        Else
            Me.dgCodeudor.TableStyles.Clear()
            Me.dgCodeudor.DataSource = Nothing
        End If
    End Sub

    Private Sub AgregarNuevoCodeudor()
        Me.TextBox4.Text = ""
        TextBox4.Tag = 0
        Me.Label7.Text = ""
    End Sub

    ''' <summary>
    ''' Adds the co-signer in TextBox4: it must be given, differ from the client and not be listed yet.
    ''' </summary>
    Private Sub AgregarCodeudor()
        If TextBox4.Text.Trim = "" OrElse Val(TextBox4.Tag) = 0 Then
            Principal.Mensaje("Ingrese un Codeudor")
            Exit Sub
        End If
        If TextBox4.Text.Trim = TextBox3.Text.Trim Then
            Principal.Mensaje("El cliente no puede ser ingresado tambien como codeudor")
            Call AgregarNuevoCodeudor()
            Exit Sub
        End If
        For Each fila As DataRow In dtCodeudor.Rows
            If Val(TextBox4.Tag) = fila.Item("CODCODEUDOR") Then
                Principal.Mensaje("Este Codeudor ya fue ingresado")
                Call AgregarNuevoCodeudor()
                Exit Sub
            End If
        Next
        Call MakeDatasetCodeudor()
        Call MostrarDataGrid()
        Call AgregarNuevoCodeudor()
        TextBox4.Focus()
    End Sub

    Private Sub LinkAgregar_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkAgregar.LinkClicked
        If cmdGrabar.Enabled = True Then Call AgregarCodeudor()
    End Sub

    Private Sub LinkEliminar_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkEliminar.LinkClicked
        If cmdGrabar.Enabled = False OrElse dtCodeudor.Rows.Count = 0 Then Exit Sub
        If Me.dgCodeudor.CurrentRowIndex < 0 Then
            Principal.Mensaje("Seleccione una Linea!")
            Exit Sub
        End If
        Dim Msg As New frmMensaje
        Msg.lblMensaje.Text = "Desea eliminar este detalle?"
        Msg.ShowDialog()
        If Msg.DialogResult = System.Windows.Forms.DialogResult.Yes Then
            Me.dtCodeudor.Rows.RemoveAt(Me.dgCodeudor.CurrentRowIndex)
        End If
        Msg.Dispose()
        Call MostrarDataGrid()
    End Sub

End Class
End Namespace
