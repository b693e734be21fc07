' Drives part of the loan request form: arrow-key movement between fields, F1 searches for the
' client's open loans, lookups that check what is typed, currency and exchange-rate setup, and the
' list of codeudores. The codeudor list lives in the shared table dtCodeudor. Entries reach it
' through TextBox4, its Tag and Label7, which act as the entry buffer for both manual adds and
' loading a saved request. Every change to the list is followed by MostrarDataGrid, which restyles
' and rebinds dgCodeudor. Currency validation fills TextBox8.Tag before DecimalMoneda and
' MonedaCotizacion read it.
Imports Prestamos.Principal
Imports MetroFramework.Forms
Imports MetroFormCustomControls

Namespace Prestamos
Partial Public Class SolicitudPrestamoNuevo
Inherits MetroForm

    ''' <summary>
    ''' Up and Down move focus along a fixed field chain, TextBox3 to TextBox8 to TxtMoneda6 to
    ''' TxtMoneda1. F1 opens the open-loans search for the client number in TextBox3. The same F1
    ''' search appears in three handlers, so a change must be made in all three.
    ''' </summary>
    Private Sub TextBox8_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBox8.KeyDown
        If e.KeyCode = Keys.Up Then
            TextBox3.Focus()
        ElseIf (e.KeyCode = Keys.Down) Then
            TxtMoneda6.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' The search joins ordinary client loans and association-member loans with UNION ALL.
            ' Each side keeps only non-deleted loans whose capital and interest balances are both
            ' above zero. Single quotes in the typed number are doubled before it is embedded.
            ' Saldo shows capital plus interest, rounded to whole units.
            Buscar_Tabla("PRESTAMOCABECERA PC INNER JOIN PRESTAMOCLIENTE C ON PC.CODCLIENTE = C.CODCLIENTE " & _
                         "INNER JOIN EMPRESA E ON PC.CODEMPRESA = E.CODEMPRESA  WHERE PC.ELIMINADO = 0 AND PC.SALDOCAPITAL > 0 AND PC.SALDOINTERES > 0  " & _
                         "AND C.NUMCLIENTE = '" & TextBox3.Text.Trim().Replace("'", "''") & "'  UNION ALL " & _
                         "SELECT PS.CODPRESTAMO AS CODIGO, RTRIM(PS.NUMPRESTAMO) AS NUMCODIGO, CONVERT(VARCHAR(10),PS.FECHAENTREGA,103) AS DESCRIPCION,  " & _
                         "ROUND(PS.SALDOCAPITAL + PS.SALDOINTERES,0) AS CAMPO1, RTRIM(E.NOMFANTASIA) AS CAMPO2 " & _
                         "FROM ASOCIACIONPRESTAMOCAB PS INNER JOIN ASOCIACIONSOCIOS S  ON PS.CODSOCIO = S.CODSOCIO " & _
                         "INNER JOIN EMPRESA E ON PS.CODEMPRESA = E.CODEMPRESA  WHERE PS.ELIMINADO = 0  " & _
                         "AND PS.SALDOCAPITAL > 0 AND PS.SALDOINTERES > 0 AND S.NUMSOCIO = '" & TextBox3.Text.Trim().Replace("'", "''") & "' /*", _
                         "CONVERT(VARCHAR(10),PC.FECHAENTREGA,103)", "PC.CODPRESTAMO", "PC.NUMPRESTAMO", "Buscar Préstamos Vigentes", _
                         "", "*/", _
                         "", "ROUND(PC.SALDOCAPITAL + PC.SALDOINTERES,0)", "Saldo", "RTRIM(E.NOMFANTASIA)", "Empresa", _
                         "", "", "", "", "")
        End If
    End Sub

    ''' <summary>
    ''' Same navigation and F1 search as the TextBox8 handler, one step further down the chain.
    ''' </summary>
    Private Sub TxtMoneda6_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda6.KeyDown
        If e.KeyCode = Keys.Up Then
            TextBox8.Focus()
        ElseIf (e.KeyCode = Keys.Down) Then
            TxtMoneda1.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            Buscar_Tabla("PRESTAMOCABECERA PC INNER JOIN PRESTAMOCLIENTE C ON PC.CODCLIENTE = C.CODCLIENTE " & _
                         "INNER JOIN EMPRESA E ON PC.CODEMPRESA = E.CODEMPRESA  WHERE PC.ELIMINADO = 0 AND PC.SALDOCAPITAL > 0 AND PC.SALDOINTERES > 0  " & _
                         "AND C.NUMCLIENTE = '" & TextBox3.Text.Trim().Replace("'", "''") & "'  UNION ALL " & _
                         "SELECT PS.CODPRESTAMO AS CODIGO, RTRIM(PS.NUMPRESTAMO) AS NUMCODIGO, CONVERT(VARCHAR(10),PS.FECHAENTREGA,103) AS DESCRIPCION,  " & _
                         "ROUND(PS.SALDOCAPITAL + PS.SALDOINTERES,0) AS CAMPO1, RTRIM(E.NOMFANTASIA) AS CAMPO2 " & _
                         "FROM ASOCIACIONPRESTAMOCAB PS INNER JOIN ASOCIACIONSOCIOS S  ON PS.CODSOCIO = S.CODSOCIO " & _
                         "INNER JOIN EMPRESA E ON PS.CODEMPRESA = E.CODEMPRESA  WHERE PS.ELIMINADO = 0  " & _
                         "AND PS.SALDOCAPITAL > 0 AND PS.SALDOINTERES > 0 AND S.NUMSOCIO = '" & TextBox3.Text.Trim().Replace("'", "''") & "' /*", _
                         "CONVERT(VARCHAR(10),PC.FECHAENTREGA,103)", "PC.CODPRESTAMO", "PC.NUMPRESTAMO", "Buscar Préstamos Vigentes", _
                         "", "*/", _
                         "", "ROUND(PC.SALDOCAPITAL + PC.SALDOINTERES,0)", "Saldo", "RTRIM(E.NOMFANTASIA)", "Empresa", _
                         "", "", "", "", "")
        End If
    End Sub

    
    ''' <summary>
    ''' Down goes to TextBox7 rather than TxtMoneda2. TxtMoneda2 is reached only by its own handler.
    ''' </summary>
    Private Sub TxtMoneda1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        If e.KeyCode = Keys.Up Then
            TxtMoneda6.Focus()
        ElseIf (e.KeyCode = Keys.Down) Then
            TextBox7.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            Buscar_Tabla("PRESTAMOCABECERA PC INNER JOIN PRESTAMOCLIENTE C ON PC.CODCLIENTE = C.CODCLIENTE " & _
                         "INNER JOIN EMPRESA E ON PC.CODEMPRESA = E.CODEMPRESA  WHERE PC.ELIMINADO = 0 AND PC.SALDOCAPITAL > 0 AND PC.SALDOINTERES > 0  " & _
                         "AND C.NUMCLIENTE = '" & TextBox3.Text.Trim().Replace("'", "''") & "'  UNION ALL " & _
                         "SELECT PS.CODPRESTAMO AS CODIGO, RTRIM(PS.NUMPRESTAMO) AS NUMCODIGO, CONVERT(VARCHAR(10),PS.FECHAENTREGA,103) AS DESCRIPCION,  " & _
                         "ROUND(PS.SALDOCAPITAL + PS.SALDOINTERES,0) AS CAMPO1, RTRIM(E.NOMFANTASIA) AS CAMPO2 " & _
                         "FROM ASOCIACIONPRESTAMOCAB PS INNER JOIN ASOCIACIONSOCIOS S  ON PS.CODSOCIO = S.CODSOCIO " & _
                         "INNER JOIN EMPRESA E ON PS.CODEMPRESA = E.CODEMPRESA  WHERE PS.ELIMINADO = 0  " & _
                         "AND PS.SALDOCAPITAL > 0 AND PS.SALDOINTERES > 0 AND S.NUMSOCIO = '" & TextBox3.Text.Trim().Replace("'", "''") & "' /*", _
                         "CONVERT(VARCHAR(10),PC.FECHAENTREGA,103)", "PC.CODPRESTAMO", "PC.NUMPRESTAMO", "Buscar Préstamos Vigentes", _
                         "", "*/", _
                         "", "ROUND(PC.SALDOCAPITAL + PC.SALDOINTERES,0)", "Saldo", "RTRIM(E.NOMFANTASIA)", "Empresa", _
                         "", "", "", "", "")
        End If
    End Sub
    ''' <summary>
    ''' Moving Down from this field leaves the data fields and lands on the save button.
    ''' </summary>
    Private Sub TxtMoneda2_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda2.KeyDown
        If e.KeyCode = Keys.Up Then
            TxtMoneda1.Focus()
        ElseIf (e.KeyCode = Keys.Down) Then
            cmdGrabar.Focus()
        End If


    End Sub
    Private Sub TextBox5_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        If e.KeyCode = Keys.Up Then
            TextBox7.Focus()
        ElseIf (e.KeyCode = Keys.Down) Then
            ComboBox1.Focus()
        End If
    End Sub

    Private Sub TextBox2_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        If e.KeyCode = Keys.Up Then
            TxtMoneda4.Focus()
        ElseIf (e.KeyCode = Keys.Down) Then
            TextBox4.Focus()
        End If
    End Sub

    Private Sub TextBox4_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        If e.KeyCode = Keys.Up Then
            TextBox2.Focus()
        ElseIf (e.KeyCode = Keys.Down) Then
            txtPorcentaje.Focus()
        End If
    End Sub

    Private Sub TextBox6_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        If e.KeyCode = Keys.Up Then
            TextBox9.Focus()
        ElseIf (e.KeyCode = Keys.Down) Then
            TextBox10.Focus()
        End If
    End Sub

    Private Sub Fecha1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        If e.KeyCode = Keys.Up Then
            TextBox1.Focus()
        ElseIf (e.KeyCode = Keys.Down) Then
            TextBox9.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Up returns to TxtMoneda1 and Down goes to TextBox5, whose handler in turn leads on to
    ''' ComboBox1.
    ''' </summary>
    Private Sub TextBox7_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        If e.KeyCode = Keys.Up Then
            TxtMoneda1.Focus()
        ElseIf (e.KeyCode = Keys.Down) Then
            TextBox5.Focus()
        End If
    End Sub

    


    ''' <summary>
    ''' Checks the client number only while the form is in edit mode (cmdGrabar enabled) and the
    ''' field is not blank. An unknown number clears the field, its Tag and the name label, then
    ''' returns focus.
    ''' </summary>
    Private Sub TextBox3_Validated(sender As Object, e As System.EventArgs) Handles TextBox3.Validated
        Dim dsSolicitudCliente As New DataTable
        dsSolicitudCliente.Rows.Clear()
        Dim existe As Boolean
        If cmdGrabar.Enabled = True And TextBox3.Text.Trim.Length > 0 Then
            existe = True
            existe = funcion.Validar_Tabla_cod_string("CODCLIENTE", "PRESTAMOCLIENTE", "ELIMINADO = 0 AND NUMCLIENTE", TextBox3.Text, EmpCodigo)
            If existe = True Then
                ' The name is built as trimmed surname, a space, then trimmed first name, with
                ' nulls treated as empty. TextBox3.Tag receives the internal client code, which
                ' the loan check below uses.
                Label5.Text = funcion.Descripcion_Tabla("RTRIM(ISNULL(APELLIDO,''))+' '+RTRIM(ISNULL(NOMBRE,''))", "PRESTAMOCLIENTE", "NUMCLIENTE", TextBox3.Text, EmpCodigo)
                TextBox3.Tag = funcion.Descripcion_Tabla("CODCLIENTE", "PRESTAMOCLIENTE", "NUMCLIENTE", TextBox3.Text, EmpCodigo)
                ' A client who is already in the codeudor list is rejected. This mirrors
                ' AgregarCodeudor, which rejects a codeudor equal to the client.
                For i = 0 To dtCodeudor.Rows.Count - 1
                    If TextBox3.Text.Trim = dtCodeudor.Rows(i).Item("NUMCODEUDOR") Then
                        Mensaje("El cliente fue ingresado como codeudor", Nothing)
                        TextBox3.Text = ""
                        TextBox3.Tag = 0
                        Label5.Text = ""
                        TextBox3.Focus()
                        Exit Sub
                    End If
                Next
                Dim codPrestamo As Int64
                ' A result above zero means the client has a non-deleted loan with both capital
                ' and interest balances still positive.
                codPrestamo = funcion.Validar_Tabla("CODPRESTAMO", "PRESTAMOCABECERA", "SALDOCAPITAL > 0 AND SALDOINTERES > 0 AND ELIMINADO = 0 AND CODCLIENTE", Val(TextBox3.Tag), EmpCodigo)
                If codPrestamo > 0 Then
                    ' Level 1 users only see a warning and continue. Exit Sub also skips the
                    ' MakeTotales call at the end.
                    If UsuNivel = 1 Then
                        MetroFormCustomControls.RJMessageBox.Show("Atención..." & ControlChars.NewLine & "El cliente " & Label5.Text & " tiene un préstamo con saldo pendiente. " & ControlChars.NewLine & _
                                                   " Presione F1 para visualizar.", MessageBoxIcon.Warning, "Solicitud de Préstamos Personales")
                        Exit Sub
                    Else
                        ' Other users must confirm and then pass the administrator access dialog.
                        ' Only a returned level of 1 keeps the client. Cancel clears the client
                        ' but still falls through to recalculating totals.
                        Dim respuesta As Windows.Forms.DialogResult = MetroFormCustomControls.RJMessageBox.Show("Atención..." & ControlChars.NewLine & "El cliente " & Label5.Text & " tiene un préstamo con saldo pendiente." & ControlChars.NewLine & _
                                   "Para concederle un nuevo Préstamo debe cancelar sus cuotas o tener permiso del Administrador." & ControlChars.NewLine & " Presione F1 para visualizar." & ControlChars.NewLine & "¿Desea continuar?", "Solicitud de Préstamos Personales", MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                        If respuesta = Windows.Forms.DialogResult.OK Then
                            Dim frm As New AccesoAdministrador
                            frm.TopLeftColor.Color = System.Drawing.Color.FromName(Color1)
                            frm.BottomRightColor.Color = System.Drawing.Color.FromName(Color2)
                            frm.ShowDialog()
                            If frm.NivelDevuelto = 1 Then
                                Mensaje("Permiso concedido", Nothing)
                            Else
                                Mensaje("Permiso denegado", Nothing)
                                TextBox3.Tag = 0
                                TextBox3.Text = ""
                                Label5.Text = ""
                                TextBox3.Focus()
                                Exit Sub
                            End If
                        Else
                            TextBox3.Tag = 0
                            TextBox3.Text = ""
                            Label5.Text = ""
                            TextBox3.Focus()
                        End If

                    End If
                Else
                    ' When no open loan is found by code, the loan check is repeated by client
                    ' number. A hit here only warns; the client is kept.
                    dsSolicitudCliente = sentSolicitud.DsRecorrerPrestamosVigentes(TextBox3.Text.Trim)
                    If dsSolicitudCliente.Rows.Count > 0 Then
                        MetroFormCustomControls.RJMessageBox.Show("Atención..." & ControlChars.NewLine & "El Cliente tiene préstamo con saldo pendiente." & _
                        ControlChars.NewLine & "Presione F1 para visualizar.", _
                        MessageBoxIcon.Warning, "Solicitud de Préstamos")
                    End If
                End If
                ' Totals are recomputed only when detail rows already exist, so a change of client
                ' takes effect on a schedule that is already loaded.
                If dtDetalle.Rows.Count > 0 Then
                    MakeTotales()
                End If
            Else

                TextBox3.Tag = 0
                TextBox3.Text = ""
                Label5.Text = ""
                TextBox3.Focus()

            End If
        End If
    End Sub

    Private Sub TextBox8_Validated(sender As Object, e As System.EventArgs) Handles TextBox8.Validated
        ' The currency lookup result is shown as a message. A blank currency falls back to the
        ' default one. Otherwise the decimals and the rate are refreshed from TextBox8.Tag as left
        ' by the lookup.
        Mensaje(funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox8, Me.Label11, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", EmpCodigo), Nothing)
        If TextBox8.Text = "" Then
            MonedaPredeterminada()
        Else
            DecimalMoneda()
            MonedaCotizacion()
        End If

    End Sub

    Private Sub Fecha1_Validated(sender As Object, e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje, Nothing)
    End Sub

   
    Private Sub TextBox4_Validated(sender As Object, e As System.EventArgs) Handles TextBox4.Validated
        ' Looks up the codeudor among non-deleted rows and shows the name as surname plus first
        ' name. The row is not added to the list until AgregarCodeudor runs.
        Mensaje(funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox4, Me.Label7, "CODCODEUDOR", "PRESTAMOCODEUDOR", "LTRIM(RTRIM(ISNULL(APELLIDO, '')) + ' ' + RTRIM(ISNULL(NOMBRE, '')))", "ELIMINADO = 0 AND NUMCODEUDOR", EmpCodigo), Nothing)
    End Sub

    ''' <summary>
    ''' Validates the loan type only in edit mode. Interest data is recalculated only when TextBox7,
    ''' TextBox6 and TextBox5 are all filled, because DatosInteres needs all three.
    ''' </summary>
    Private Sub TextBox6_Validated(sender As Object, e As System.EventArgs) Handles TextBox6.Validated
        Dim existe As Boolean
        If cmdGrabar.Enabled = True And TextBox6.Text.Trim.Length > 0 Then
            existe = True
            existe = funcion.Validar_Tabla_cod_string("CODTIPOPRESTAMO", "TIPOPRESTAMO", "NUMTIPOPRESTAMO", TextBox6.Text, EmpCodigo)
            If existe = True Then
                Label17.Text = funcion.Descripcion_Tabla("DESTIPOPRESTAMO", "TIPOPRESTAMO", "NUMTIPOPRESTAMO", TextBox6.Text, EmpCodigo)
                TextBox6.Tag = funcion.Descripcion_Tabla("CODTIPOPRESTAMO", "TIPOPRESTAMO", "NUMTIPOPRESTAMO", TextBox6.Text, EmpCodigo)
                If TextBox7.Text.Trim <> "" And TextBox6.Text.Trim <> "" And TextBox5.Text.Trim <> "" Then DatosInteres()
            End If
        End If
    End Sub

    'PARA PONER LA MONEDA PREDETERMINADA
    Private Sub MonedaPredeterminada()
        Try
            Dim dtMonedaPredeterminada As New DataTable
            ' Takes the first row returned when the currency table is queried with PRIORIDAD. Any
            ' exception in this method is swallowed without a message.
            dtMonedaPredeterminada = funcion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD").Tables("Table")
            If dtMonedaPredeterminada.Rows.Count <> 0 Then
                TextBox8.Tag = dtMonedaPredeterminada.Rows(0).Item("CODMONEDA")
                TextBox8.Text = dtMonedaPredeterminada.Rows(0).Item("NUMMONEDA")
                Label11.Text = dtMonedaPredeterminada.Rows(0).Item("DESMONEDA")
                ' Decimals and rate must follow the Tag assignment above, since both read
                ' TextBox8.Tag.
                DecimalMoneda()
                MonedaCotizacion()
            Else
                Mensaje("No existe una moneda predeterminada", Nothing)
            End If
        Catch

        Finally

        End Try
    End Sub
    Private Sub MonedaCotizacion()
        Dim dsMonedacotizacion As New DataTable
        Try
            ' The rate depends on both the currency in TextBox8.Tag and the date in Fecha1, so
            ' Fecha1 must be set first. Only the first returned row is used. The two sale rates
            ' fill TxtMoneda6 and TxtMoneda3.
            dsMonedacotizacion = funcion.Moneda_Cotizacion(EmpCodigo, TextBox8.Tag, Fecha1.FechaCadena).Tables("Table")
            If dsMonedacotizacion.Rows.Count <> 0 Then
                TxtMoneda6.TextoSQL(CDec(dsMonedacotizacion.Rows(0).Item("COTIZACION1VENTA")))
                TxtMoneda3.TextoSQL(CDec(dsMonedacotizacion.Rows(0).Item("COTIZACION2VENTA")))
            Else
                Mensaje("No existe una cotización cargada para la fecha " & Me.Fecha1.Text & "", Nothing)
            End If
        Catch ex As Exception
            Mensaje("No se pudo obtener la cotización para la fecha " & Me.Fecha1.Text & ": " & ex.Message, Nothing)
        Finally
            dsMonedacotizacion.Dispose()
        End Try
    End Sub
    Private Sub DecimalMoneda()
        ' TxtMoneda6 follows the company-wide decimal setting. TxtMoneda1 follows the DECIMALES
        ' value of the selected currency. For example, a currency stored with DECIMALES "0" makes
        ' TxtMoneda1 show whole amounts, and any other value gives CANDECIMALESIMPORTE places.
        If funcion.DecimalPrincipal(EmpCodigo) = False Then
            TxtMoneda6.TxtMonedaDecimales = 0
        Else
            TxtMoneda6.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If
        If funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox8.Tag, EmpCodigo) = "0" Then
            TxtMoneda1.TxtMonedaDecimales = 0
        Else
            TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the codeudor list for the request whose code is in TextBox1.Tag. The entry controls
    ''' are cleared first. Each loaded row is then pushed through TextBox4, its Tag and Label7 into
    ''' MakeDatasetCodeudor, exactly as a manual entry would be.
    ''' </summary>
    Private Sub CargarCodeudor()
        Dim dtCargaCodeudor As New DataTable
        dtCargaCodeudor = sentSolicitud.DsRecorrerCodeudor(Val(TextBox1.Tag))
        AgregarNuevoCodeudor()
        dtCodeudor.Rows.Clear()
        Try
            For i As Integer = 0 To dtCargaCodeudor.Rows.Count - 1
                TextBox4.Tag = dtCargaCodeudor.Rows(i).Item("CODCODEUDOR")
                TextBox4.Text = dtCargaCodeudor.Rows(i).Item("NUMCODEUDOR")
                Label7.Text = dtCargaCodeudor.Rows(i).Item("CODEUDOR")
                MakeDatasetCodeudor()
            Next
        Catch ex As Exception
            MetroFormCustomControls.RJMessageBox.Show(ex.ToString)
        Finally
            dtCargaCodeudor.Dispose()
            ' Runs in Finally so the grid is refreshed and the entry controls emptied even if a
            ' row fails. Otherwise the last loaded codeudor would stay in the input fields.
            MostrarDataGrid()
            AgregarNuevoCodeudor()
        End Try
    End Sub

    Private Sub CargarDetalleSolicitud()
        ' This local table hides the class-level dtDetalle inside this method only. Each row's
        ' values are copied into the shared fields before MakeDatasetDetalle is called for that
        ' row.
        Dim dtDetalle As New DataTable
        dtDetalle.Rows.Clear()
        dtDetalle = sentSolicitud.DsRecorrerDetalleSolicitud(Val(TextBox1.Tag))
        LimpiarDetalleCuota()
        Try
            For fila As Integer = 0 To dtDetalle.Rows.Count - 1
                vencim = dtDetalle.Rows(fila).Item("VENCIMIENTO")
                capitalprestamo = dtDetalle.Rows(fila).Item("CAPITAL")
                amortizacionprestamo = dtDetalle.Rows(fila).Item("AMORTIZACION")
                interesprestamo = dtDetalle.Rows(fila).Item("INTERES")
                montocuota = dtDetalle.Rows(fila).Item("CUOTA")
                totalIva = dtDetalle.Rows(fila).Item("IVA")

                ' The administrative expense in TxtMoneda4 is split evenly across the count in
                ' TextBox7. A zero or non-numeric TextBox7 raises an exception that the Catch
                ' below reports.
                gastoadmin = CDec(funcion.Ajuste(CDec(CDbl(TxtMoneda4.Text) / CDbl(TextBox7.Text)), 0))
                ' A local declared inside a VB loop body without an initializer keeps its value
                ' between iterations, so SumAdmin accumulates the shares across all rows.
                Dim SumAdmin As Decimal
                SumAdmin = SumAdmin + gastoadmin
                ' The last share absorbs the rounding difference. For example, 100000 over 3 rows
                ' with an adjusted share of 33333 gives SumAdmin 99999 and dif -1, so the last row
                ' gets 33334 and the shares add up to 100000.
                If fila = dtDetalle.Rows.Count - 1 Then 'PARA QUE SUME IGUAL EL IMPORTE TOTAL
                    Dim dif As Decimal = CDec(SumAdmin - CDbl(TxtMoneda4.Text))
                    gastoadmin = gastoadmin - dif
                End If
                MakeDatasetDetalle()
            Next
            MakeTotales()
        Catch ex As Exception
            MetroFormCustomControls.RJMessageBox.Show(ex.ToString)
        Finally
            dtDetalle.Dispose()
        End Try
    End Sub

    Private Sub MakeTableCodeudor()
        ' The table name must stay "dtCodeudor" because MakeStyleCodeudor maps its grid style to
        ' that name. LIN holds the line number, and CODCODEUDOR holds the internal code used for
        ' duplicate checks.
        dtCodeudor = New DataTable("dtCodeudor")
        dtCodeudor.Clear()
        Dim Dollynr As New DataColumn("LIN", GetType(Int64))
        Dim Dollynr2 As New DataColumn("CODCODEUDOR", GetType(Int64))
        Dim Dollynr3 As New DataColumn("NUMCODEUDOR", GetType(String))
        Dim Dollynr4 As New DataColumn("CODEUDOR", GetType(String))
        dtCodeudor.Columns.Add(Dollynr)
        dtCodeudor.Columns.Add(Dollynr2)
        dtCodeudor.Columns.Add(Dollynr3)
        dtCodeudor.Columns.Add(Dollynr4)

    End Sub

    Private Sub MakeDatasetCodeudor()
        ' LIN is one more than the current row count. The row is added before its fields are set,
        ' so index count minus one addresses the row just added.
        i = dtCodeudor.Rows.Count + 1
        newRow1 = dtCodeudor.NewRow
        newRow1("LIN") = i
        dtCodeudor.Rows.Add(newRow1)
        dtCodeudor.Rows(i - 1).Item("CODCODEUDOR") = TextBox4.Tag
        dtCodeudor.Rows(i - 1).Item("NUMCODEUDOR") = TextBox4.Text
        dtCodeudor.Rows(i - 1).Item("CODEUDOR") = Label7.Text
    End Sub

    ''' <summary>
    ''' Called on every refresh. The old styles are cleared first so the grid carries a single
    ''' style. Sorting is turned off so grid row positions match dtCodeudor row indexes, which
    ''' EliminarCodeudor relies on.
    ''' </summary>
    Private Sub MakeStyleCodeudor()
        Dim TableStyle3 As New windows.forms.DataGridTableStyle
        TableStyle3.MappingName = "dtCodeudor"
        TableStyle3.AlternatingBackColor = System.Drawing.Color.LightGray
        TableStyle3.AllowSorting = False
        TableStyle3.ReadOnly = True

        Dim ColStyle As DataGridTextBoxColumn


        ColStyle = New DataGridTextBoxColumn()
        ColStyle.MappingName = "NUMCODEUDOR"
        ColStyle.HeaderText = "Código"
        ColStyle.Width = 100
        TableStyle3.GridColumnStyles.Add(ColStyle)
        ColStyle = New DataGridTextBoxColumn()
        ColStyle.MappingName = "CODEUDOR"
        ColStyle.HeaderText = "Codeudor"
        ' The name column takes the form width minus 200, leaving room for the 100-wide code
        ' column.
        ColStyle.Width = Me.Width - 200
        TableStyle3.GridColumnStyles.Add(ColStyle)


        TableStyle3.SelectionBackColor = System.Drawing.Color.PaleGreen
        TableStyle3.HeaderBackColor = BottomRightColor.Color
        Me.dgCodeudor.ReadOnly = True
        Me.dgCodeudor.TableStyles.Clear()
        Me.dgCodeudor.TableStyles.Add(TableStyle3)
    End Sub
    ''' <summary>
    ''' The empty check uses the untrimmed text. Comparing with the client number uses trimmed
    ''' values on both sides. Duplicates are detected by internal code (TextBox4.Tag), not by the
    ''' typed number.
    ''' </summary>
    Private Sub AgregarCodeudor()
        If TextBox4.Text = "" Then
            Mensaje("Ingrese un Codeudor", Nothing)
            TextBox4.Text = ""

        Else
            If TextBox4.Text.Trim = TextBox3.Text.Trim Then
                Mensaje("El cliente no puede ser ingresado tambien como codeudor", Nothing)
                TextBox4.Text = ""
                TextBox4.Tag = 0
                Label7.Text = ""
                TextBox4.Focus()
            Else
                For i = 0 To dtCodeudor.Rows.Count - 1
                    If TextBox4.Tag = dtCodeudor.Rows(i).Item("CODCODEUDOR") Then
                        Mensaje("Este Codeudor ya fue ingresado", Nothing)
                        AgregarNuevoCodeudor()
                        Exit Sub

                    End If

                Next
                MakeDatasetCodeudor()
                MostrarDataGrid()
                AgregarNuevoCodeudor()
                TextBox4.Focus()
            End If

        End If
    End Sub
    ''' <summary>
    ''' Resets the entry controls, Tag included, so a stale code cannot be added twice. Focus goes
    ''' back to entry in edit mode and to cmdNuevo otherwise.
    ''' </summary>
    Private Sub AgregarNuevoCodeudor()
        TextBox4.Text = ""
        TextBox4.Tag = 0
        Label7.Text = ""
        If cmdGrabar.Enabled = True Then
            TextBox4.Focus()
        Else
            cmdNuevo.Focus()
        End If

    End Sub
    ''' <summary>
    ''' Deletes the grid's current row by index after a Yes from the confirmation dialog. Any
    ''' failure, such as an empty list, is reported as no line selected. Declining only removes the
    ''' row highlight.
    ''' </summary>
    Private Sub EliminarCodeudor()
        Dim ms As New frmMensaje
        ms.lblMensaje.Text = "Desea eliminar este detalle?"
        ms.ShowDialog()

        If ms.DialogResult = System.Windows.Forms.DialogResult.Yes Then
            Try
                dtCodeudor.Rows(dgCodeudor.CurrentRowIndex).Delete()
            Catch ex As Exception
                Mensaje("Seleccione una Linea!", Nothing)
            End Try

        Else
            dgCodeudor.UnSelect(dgCodeudor.CurrentRowIndex)
        End If

        ms.Dispose()
        MostrarDataGrid()
        AgregarNuevoCodeudor()
    End Sub
    ''' <summary>
    ''' An empty list also drops the table styles and unbinds the grid. A non-empty list is rebound
    ''' with the current cell placed on the last row.
    ''' </summary>
    Private Sub MostrarDataGrid()

        MakeStyleCodeudor()
        If dtCodeudor.Rows.Count <> 0 Then
            dgCodeudor.DataSource = dtCodeudor
            Dim PosCurrentCell As New DataGridCell(dtCodeudor.Rows.Count - 1, 0)
            dgCodeudor.CurrentCell = PosCurrentCell
        Else
            dgCodeudor.TableStyles.Clear()
            dgCodeudor.DataSource = Nothing
        End If

    End Sub


    ''' <summary>
    ''' A click selects the whole current row. Exceptions, such as clicking an empty grid, are
    ''' ignored.
    ''' </summary>
    Private Sub dgCodeudor_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles dgCodeudor.MouseUp
        Try
            dgCodeudor.Select(dgCodeudor.CurrentRowIndex)
        Catch ex As Exception

        Finally

        End Try

    End Sub

   


    ''' <summary>
    ''' Adding a codeudor is allowed only while the form is in edit mode.
    ''' </summary>
    Private Sub LinkAgregar_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkAgregar.LinkClicked
        If cmdGrabar.Enabled = True Then
            Me.dgDetalle = Me.dgDetalle
            Me.dgCodeudor = Me.dgCodeudor
            AgregarCodeudor()
        End If

      
    End Sub
   
    End Class
End Namespace
