' Keyboard and validation handlers for a loan request form. Up and Down arrows move focus along a
' fixed field order, Enter advances from a few fields, '*' opens a loan-type lookup, and F1 lists
' the client's loans that still carry a balance. Validating the client number checks it against
' the co-debtor table and against open loans. A user whose level is not 1 needs administrator
' permission to continue past an open loan. Validating the currency loads the default currency
' when the box is blank, then sets the amount decimals and the exchange rate for the request date.
' The co-debtor table dtCodeudor is built, filled through TextBox4 and Label7, and shown through a
' grid style keyed to its table name.
Imports System.data.SqlClient
Imports System.Math
Imports System.Data
Namespace Prestamos
Partial Public Class SolicitudPrestamoCliente_ALLAVEX
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Holds the row most recently created by MakeDatasetCodeudor; no other method shown reads it.
	''' </summary>
	Dim newRow1 As DataRow

    Private Sub TextBox6_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        ' Keys are compared by their character code: 13 is Enter and 42 is '*'.
        Dim KeyAscii As Long = Asc(e.KeyChar)

        ' Enter only moves focus here; the key is not marked handled.
        If KeyAscii = 13 Then 'Enter
            TextBox3.Focus()
        End If

        If KeyAscii = 42 Then 'Asterisco
            ' The lookup returns its choice through the shared Campo_clave_tablas,
            ' Campo_numero_tablas and Campo_descripcion_tablas fields, which are read right after
            ' it returns.
            Buscar_Tabla("TIPOPRESTAMO", "DESTIPOPRESTAMO", "CODTIPOPRESTAMO", "NUMTIPOPRESTAMO", "Buscar Tipo de Préstamo", "", "", "", "", "", "", "", "", "", "", "", "")
            ' A key of 0 means nothing was chosen, so the loan type already in TextBox6 and
            ' Label17 is kept.
            If CDbl(Campo_clave_tablas) <> 0 Then
                TextBox6.Tag = Campo_clave_tablas
                TextBox6.Text = Campo_numero_tablas
                Label17.Text = Campo_descripcion_tablas
            End If
            ' Setting the code to 0 marks the key handled below, so the '*' is not typed into the
            ' box.
            KeyAscii = 0
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox7_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        ' Enter moves on to TextBox2, matching the Down-arrow order in TextBox7_KeyDown.
        If KeyAscii = 13 Then
            TextBox2.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub ComboBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        ' Enter moves on to TextBox7, so Enter and Down both lead from the combo to the same
        ' field.
        If KeyAscii = 13 Then
            TextBox7.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        ' The Up/Down pairs across these handlers form one chain: TextBox5, ComboBox1, TextBox7,
        ' TextBox2, TextBox4, TextBox1, Fecha1, TextBox6, TextBox3, TextBox8, TxtMoneda6,
        ' TxtMoneda1, txtGastosAdministrativos. If you change one target, change its counterpart
        ' too.
        Select Case e.KeyCode
            Case vbKeyUp
                TextBox4.Focus()
            Case vbKeyDown
                Fecha1.Focus()
        End Select
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case vbKeyUp
                TextBox6.Focus()
            Case vbKeyDown
                TextBox8.Focus()
            ' F1 lists loans that still have balance for the client number typed in TextBox3. The
            ' same query appears under TextBox8, TxtMoneda6 and TxtMoneda1; the chosen row is not
            ' read back, so the list is only for viewing.
            Case vbKeyF1
                Dim sVariosCampos() As String

                ' The number is trimmed and each single quote is doubled so it stays inside the
                ' SQL string literal. The text after UNION ALL adds society loans for a member
                ' with the same number, under five aliased columns: code, number, delivery date as
                ' dd/mm/yyyy text (style 103), capital plus interest rounded to whole units, and
                ' company name. UNION ALL needs the same column count on both sides.
                sVariosCampos = New String() {"PRESTAMOCABECERA PC INNER JOIN PRESTAMOCLIENTE C ON PC.CODCLIENTE = C.CODCLIENTE INNER JOIN EMPRESA E ON PC.CODEMPRESA = E.CODEMPRESA " & _
                                               " WHERE PC.ELIMINADO = 0 AND PC.SALDOCAPITAL > 0 AND PC.SALDOINTERES > 0 " & _
                                               " AND C.NUMCLIENTE = '", TextBox3.Text.Trim().Replace("'", "''"), "' " & _
                                               " UNION ALL SELECT PS.CODPRESTAMO AS CODIGO, " & _
                                               "RTRIM(PS.NUMPRESTAMO) AS NUMCODIGO, " & _
                                               "CONVERT(VARCHAR(10),PS.FECHAENTREGA,103) AS DESCRIPCION, " & _
                                               " ROUND(PS.SALDOCAPITAL + PS.SALDOINTERES,0) AS CAMPO1, " & _
                                               "RTRIM(E.NOMFANTASIA) AS CAMPO2 " & _
                                               "FROM ASOCIACIONPRESTAMOCAB PS INNER JOIN ASOCIACIONSOCIOS S  ON PS.CODSOCIO = S.CODSOCIO INNER JOIN EMPRESA E ON PS.CODEMPRESA = E.CODEMPRESA  WHERE PS.ELIMINADO = 0 " & _
                                               " AND PS.SALDOCAPITAL > 0 AND PS.SALDOINTERES > 0 AND S.NUMSOCIO = '", TextBox3.Text.Trim().Replace("'", "''"), "' /*"}

                Buscar_Tabla(String.Concat(sVariosCampos), "CONVERT(VARCHAR(10),PC.FECHAENTREGA,103)", "PC.CODPRESTAMO", "PC.NUMPRESTAMO", "Buscar Préstamos Vigentes", "", "*/", _
                             "", "ROUND(PC.SALDOCAPITAL + PC.SALDOINTERES,0)", "Saldo", "RTRIM(E.NOMFANTASIA)", "Empresa", "", "", "", "", "")
        End Select
    End Sub

    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated

        Dim rowCodigo As Long 'Codigo
        Dim accesoAdmin As AccesoAdministrador
        Dim dtTableAux As New DataTable
        dtTableAux.Rows.Clear()
        ' The validation result message is shown, and cmdGrabar.Enabled is then used as the sign
        ' that the client number was accepted.
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox3, Label5, "CODCLIENTE", "PRESTAMOCLIENTE", "RTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "ELIMINADO = 0 AND NUMCLIENTE", EmpCodigo), Nothing)
        If cmdGrabar.Enabled = True And TextBox3.Text.Trim() <> "" Then
            ' A client who is already listed as a co-debtor on this request is rejected. The
            ' client fields are cleared, and focus returns so another number can be entered.
            For i = 0 To dtCodeudor.Rows.Count - 1
                If TextBox3.Text.Trim() = dtCodeudor.Rows(i).Item("NUMCODEUDOR") Then
                    Mensaje("El cliente fue ingresado como codeudor", Nothing)
                    TextBox3.Text = ""
                    TextBox3.Tag = 0
                    Label5.Text = ""
                    TextBox3.Focus()
                    Exit Sub
                End If
            Next
            ' Looks for a not-deleted loan header of this client, by the code in TextBox3.Tag,
            ' with both capital and interest balances above zero. A result above 0 is that loan's
            ' code.
            rowCodigo = funcion.Validar_Tabla("CODPRESTAMO", "PRESTAMOCABECERA", "SALDOCAPITAL > 0 AND SALDOINTERES > 0 AND ELIMINADO = 0 AND CODCLIENTE", Val(TextBox3.Tag), EmpCodigo)
            '****************VALIDAR SI EL CLIENTE TIENE UN PRESTAMO CABECERA VIGENTE *******************************************
            If rowCodigo > 0 Then
                ' Users at level 1 only get a warning and keep the client.
                If UsuNivel = 1 Then
                    MsgBox("Atención..." & vbCrLf & "El cliente " & Label5.Text & " tiene un préstamo con saldo pendiente. " & vbCrLf & _
                           " Presione F1 para visualizar.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Solicitud de Préstamos Personales")


                Else
                    If MsgBox("Atención..." & vbCrLf & "El cliente " & Label5.Text & " tiene un préstamo con saldo pendiente." & vbCrLf & _
                              "Para concederle un nuevo Préstamo debe cancelar sus cuotas o tener permiso del Administrador." & vbCrLf & _
                              " Presione F1 para visualizar." & vbCrLf & "¿Desea continuar?", _
                        MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, "Solicitud de Préstamos Personales") = MsgBoxResult.Ok Then

                        ' The permission dialog shares the form's two gradient colours. Only a
                        ' returned level of 1 grants permission; any other value clears the
                        ' client.
                        accesoAdmin = New AccesoAdministrador
                        accesoAdmin.TopLeftColor.Color = System.Drawing.Color.FromName(Color1)
                        accesoAdmin.BottomRightColor.Color = System.Drawing.Color.fromname(Color2)
                        accesoAdmin.ShowDialog()
                        If accesoAdmin.NivelDevuelto = 1 Then
                            Mensaje("Permiso concedido", Nothing)
                        Else
                            Mensaje("Permiso denegado", Nothing)
                            TextBox3.Tag = 0
                            TextBox3.Text = ""
                            Label5.Text = ""
                            TextBox3.Focus()
                        End If
                    Else
                        ' Cancel clears the client the same way a denied permission does.
                        TextBox3.Tag = 0
                        TextBox3.Text = ""
                        Label5.Text = ""
                        TextBox3.Focus()
                    End If

                End If
                    
            Else
                ' When no loan header matched, the client number is still checked through
                ' DsRecorrerPrestamosVigentes. A match here only warns and never clears the
                ' client.
                dtTableAux = sentSolicitud.DsRecorrerPrestamosVigentes(TextBox3.Text.Trim())
                If dtTableAux.Rows.Count > 0 Then
                    MsgBox("Atención..." & vbCrLf & "El Cliente tiene préstamo con saldo pendiente." & vbCrLf & "Presione F1 para visualizar.", MsgBoxStyle.Critical, "Solicitud de Préstamos")
                End If
            End If
            '******************************************************************************
        End If

    End Sub

    Private Sub TextBox8_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox8.KeyDown
        Select Case e.KeyCode
            Case vbKeyUp
                TextBox3.Focus()
            Case vbKeyDown
                TxtMoneda6.Focus()
            Case vbKeyF1
                Dim sVariosCampos() As String

                sVariosCampos = New String() {"PRESTAMOCABECERA PC INNER JOIN PRESTAMOCLIENTE C ON PC.CODCLIENTE = C.CODCLIENTE INNER JOIN EMPRESA E ON PC.CODEMPRESA = E.CODEMPRESA " & _
                                               " WHERE PC.ELIMINADO = 0 AND PC.SALDOCAPITAL > 0 AND PC.SALDOINTERES > 0 " & _
                                               " AND C.NUMCLIENTE = '", TextBox3.Text.Trim().Replace("'", "''"), "' " & _
                                               " UNION ALL SELECT PS.CODPRESTAMO AS CODIGO, " & _
                                               "RTRIM(PS.NUMPRESTAMO) AS NUMCODIGO, " & _
                                               "CONVERT(VARCHAR(10),PS.FECHAENTREGA,103) AS DESCRIPCION, " & _
                                               " ROUND(PS.SALDOCAPITAL + PS.SALDOINTERES,0) AS CAMPO1, " & _
                                               "RTRIM(E.NOMFANTASIA) AS CAMPO2 " & _
                                               "FROM ASOCIACIONPRESTAMOCAB PS INNER JOIN ASOCIACIONSOCIOS S  ON PS.CODSOCIO = S.CODSOCIO INNER JOIN EMPRESA E ON PS.CODEMPRESA = E.CODEMPRESA  WHERE PS.ELIMINADO = 0 " & _
                                               " AND PS.SALDOCAPITAL > 0 AND PS.SALDOINTERES > 0 AND S.NUMSOCIO = '", TextBox3.Text.Trim().Replace("'", "''"), "' /*"}

                Buscar_Tabla(String.Concat(sVariosCampos), "CONVERT(VARCHAR(10),PC.FECHAENTREGA,103)", "PC.CODPRESTAMO", "PC.NUMPRESTAMO", "Buscar Préstamos Vigentes", "", "*/", _
                             "", "ROUND(PC.SALDOCAPITAL + PC.SALDOINTERES,0)", "Saldo", "RTRIM(E.NOMFANTASIA)", "Empresa", "", "", "", "", "")
        End Select
    End Sub

    Private Sub TextBox8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.Validated
        ' The currency is validated first so that TextBox8.Tag holds the selected code before
        ' decimals and the exchange rate are looked up.
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox8, Label11, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", EmpCodigo), Nothing)
        ' A blank currency is replaced by the default currency, which then runs the same decimal
        ' and rate steps itself.
        If TextBox8.Text = "" Then
            MonedaPredeterminada()
        Else
            ' Decimals are set before the rate is written into TxtMoneda6.
            DecimalMoneda()
            MonedaCotizacion()
        End If
    End Sub

    Private Sub TxtMoneda6_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda6.KeyDown
        Select Case e.KeyCode
            Case vbKeyUp
                TextBox8.Focus()
            Case vbKeyDown
                TxtMoneda1.Focus()
            Case vbKeyF1
                Dim sVariosCampos() As String

                sVariosCampos = New String() {"PRESTAMOCABECERA PC INNER JOIN PRESTAMOCLIENTE C ON PC.CODCLIENTE = C.CODCLIENTE INNER JOIN EMPRESA E ON PC.CODEMPRESA = E.CODEMPRESA " & _
                                               " WHERE PC.ELIMINADO = 0 AND PC.SALDOCAPITAL > 0 AND PC.SALDOINTERES > 0 " & _
                                               " AND C.NUMCLIENTE = '", TextBox3.Text.Trim().Replace("'", "''"), "' " & _
                                               " UNION ALL SELECT PS.CODPRESTAMO AS CODIGO, " & _
                                               "RTRIM(PS.NUMPRESTAMO) AS NUMCODIGO, " & _
                                               "CONVERT(VARCHAR(10),PS.FECHAENTREGA,103) AS DESCRIPCION, " & _
                                               " ROUND(PS.SALDOCAPITAL + PS.SALDOINTERES,0) AS CAMPO1, " & _
                                               "RTRIM(E.NOMFANTASIA) AS CAMPO2 " & _
                                               "FROM ASOCIACIONPRESTAMOCAB PS INNER JOIN ASOCIACIONSOCIOS S  ON PS.CODSOCIO = S.CODSOCIO INNER JOIN EMPRESA E ON PS.CODEMPRESA = E.CODEMPRESA  WHERE PS.ELIMINADO = 0 " & _
                                               " AND PS.SALDOCAPITAL > 0 AND PS.SALDOINTERES > 0 AND S.NUMSOCIO = '", TextBox3.Text.Trim().Replace("'", "''"), "' /*"}

                Buscar_Tabla(String.Concat(sVariosCampos), "CONVERT(VARCHAR(10),PC.FECHAENTREGA,103)", "PC.CODPRESTAMO", "PC.NUMPRESTAMO", "Buscar Préstamos Vigentes", "", "*/", _
                             "", "ROUND(PC.SALDOCAPITAL + PC.SALDOINTERES,0)", "Saldo", "RTRIM(E.NOMFANTASIA)", "Empresa", "", "", "", "", "")
        End Select
    End Sub

    Private Sub TxtMoneda1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case vbKeyUp
                TxtMoneda6.Focus()
            Case vbKeyDown
                txtGastosAdministrativos.Focus()
            Case vbKeyF1
                Dim sVariosCampos() As String

                sVariosCampos = New String() {"PRESTAMOCABECERA PC INNER JOIN PRESTAMOCLIENTE C ON PC.CODCLIENTE = C.CODCLIENTE INNER JOIN EMPRESA E ON PC.CODEMPRESA = E.CODEMPRESA " & _
                                               " WHERE PC.ELIMINADO = 0 AND PC.SALDOCAPITAL > 0 AND PC.SALDOINTERES > 0 " & _
                                               " AND C.NUMCLIENTE = '", TextBox3.Text.Trim().Replace("'", "''"), "' " & _
                                               " UNION ALL SELECT PS.CODPRESTAMO AS CODIGO, " & _
                                               "RTRIM(PS.NUMPRESTAMO) AS NUMCODIGO, " & _
                                               "CONVERT(VARCHAR(10),PS.FECHAENTREGA,103) AS DESCRIPCION, " & _
                                               " ROUND(PS.SALDOCAPITAL + PS.SALDOINTERES,0) AS CAMPO1, " & _
                                               "RTRIM(E.NOMFANTASIA) AS CAMPO2 " & _
                                               "FROM ASOCIACIONPRESTAMOCAB PS INNER JOIN ASOCIACIONSOCIOS S  ON PS.CODSOCIO = S.CODSOCIO INNER JOIN EMPRESA E ON PS.CODEMPRESA = E.CODEMPRESA  WHERE PS.ELIMINADO = 0 " & _
                                               " AND PS.SALDOCAPITAL > 0 AND PS.SALDOINTERES > 0 AND S.NUMSOCIO = '", TextBox3.Text.Trim().Replace("'", "''"), "' /*"}

                Buscar_Tabla(String.Concat(sVariosCampos), "CONVERT(VARCHAR(10),PC.FECHAENTREGA,103)", "PC.CODPRESTAMO", "PC.NUMPRESTAMO", "Buscar Préstamos Vigentes", "", "*/", _
                             "", "ROUND(PC.SALDOCAPITAL + PC.SALDOINTERES,0)", "Saldo", "RTRIM(E.NOMFANTASIA)", "Empresa", "", "", "", "", "")
        End Select
    End Sub

    ''' <summary>
    ''' TxtMoneda2 goes back to TxtMoneda1 on Up and jumps to the save button on Down.
    ''' </summary>
    Private Sub TxtMoneda2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda2.KeyDown
        Select Case e.KeyCode
            Case vbKeyUp
                TxtMoneda1.Focus()
            Case vbKeyDown
                cmdGrabar.Focus()
        End Select
    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case vbKeyUp
                txtGastosAdministrativos.Focus()
            Case vbKeyDown
                ComboBox1.Focus()
        End Select
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case vbKeyUp
                TextBox7.Focus()
            Case vbKeyDown
                TextBox4.Focus()
        End Select
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case vbKeyUp
                TextBox2.Focus()
            Case vbKeyDown
                TextBox1.Focus()
        End Select
    End Sub

    Private Sub TextBox6_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case vbKeyUp
                Fecha1.Focus()
            Case vbKeyDown
                TextBox3.Focus()
        End Select
    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case vbKeyUp
                TextBox1.Focus()
            Case vbKeyDown
                TextBox6.Focus()
        End Select
    End Sub

    Private Sub TextBox7_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode
            Case vbKeyUp
                ComboBox1.Focus()
            Case vbKeyDown
                TextBox2.Focus()
        End Select
    End Sub

    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        ' Fecha1 supplies its own validation text; showing it here works the same way as the other
        ' Validated handlers.
        Mensaje(Fecha1.Mensaje, Nothing)
    End Sub

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        ' Validates the co-debtor number and puts the full name, surname then first name, into
        ' Label7. MakeDatasetCodeudor later copies Label7 into the table.
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox4, Label7, "CODCODEUDOR", "PRESTAMOCODEUDOR", "LTRIM(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE))", "ELIMINADO = 0 AND NUMCODEUDOR", EmpCodigo), Nothing)
    End Sub

    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        ' The same validation used after the '*' lookup, so a typed number and a chosen one both
        ' fill Label17.
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox6, Label17, "CODTIPOPRESTAMO", "TIPOPRESTAMO", "DESTIPOPRESTAMO", "NUMTIPOPRESTAMO", EmpCodigo), Nothing)
    End Sub


    Private Sub MonedaPredeterminada()
        Try
            Dim dtValManual As New DataTable
            ' Only the first row of the returned "Table" is used.
            dtValManual = funcion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD").Tables("Table")
            If dtValManual.Rows.Count <> 0 Then
                TextBox8.Tag = dtValManual.Rows(0).Item("CODMONEDA")
                TextBox8.Text = dtValManual.Rows(0).Item("NUMMONEDA")
                Label11.Text = dtValManual.Rows(0).Item("DESMONEDA")
                ' Fills the currency exactly as a manual entry would, including decimals and the
                ' rate.
                DecimalMoneda()
                MonedaCotizacion()
            Else
                Mensaje("No existe una moneda predeterminada", Nothing)
            End If
        Catch
        Finally
        End Try
    End Sub
    '**********************************************************************

    Private Sub MonedaCotizacion()
        Dim dtMonCot As New DataTable
        Try
            ' The rate is looked up by company, the currency code in TextBox8.Tag, and the request
            ' date. If Fecha1 changes later, this must run again.
            dtMonCot = funcion.Moneda_Cotizacion(EmpCodigo, TextBox8.Tag, Fecha1.FechaCadena).Tables("Table")
            If dtMonCot.Rows.Count <> 0 Then
                ' Two sale rates are loaded: the first into TxtMoneda6 and the second into
                ' TxtMoneda3. CDec raises on a null value, and the Catch below absorbs it with no
                ' message.
                TxtMoneda6.TextoSQL(CDec(dtMonCot.Rows(0).Item("COTIZACION1VENTA")))
                TxtMoneda3.TextoSQL(CDec(dtMonCot.Rows(0).Item("COTIZACION2VENTA")))
            Else
                Mensaje("No existe una cotización cargada para la fecha " & Fecha1.Text & "", Nothing)
            End If
        Catch ex As Exception
        Finally
            ' The table is released whether or not the lookup succeeded.
            dtMonCot.Dispose()
        End Try
    End Sub
    Private Sub DecimalMoneda()
        ' TxtMoneda6 follows the company-wide decimal setting, while TxtMoneda1 follows the
        ' selected currency.
        If funcion.DecimalPrincipal(Principal.EmpCodigo) = False Then
            TxtMoneda6.TxtMonedaDecimales = 0
        Else
            TxtMoneda6.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        End If
        ' Only a stored value of "0" gives whole numbers. Any other value, for example "2" or "3",
        ' uses CANDECIMALESIMPORTE rather than the stored count.
        If funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox8.Tag, Principal.EmpCodigo) = "0" Then
            TxtMoneda1.TxtMonedaDecimales = 0
        Else
            TxtMoneda1.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        End If
    End Sub
    '*****************************************************************************************
    Private Sub CargarCodeudor()
        Dim dtRecuperado As New DataTable
        ' Co-debtors are read for the code held in TextBox1.Tag; Val turns a missing or
        ' non-numeric tag into 0.
        dtRecuperado = sentSolicitud.DsRecorrerCodeudor(Val(TextBox1.Tag))
        AgregarNuevoCodeudor()
        ' The table is emptied before reloading, so rows are never duplicated and LIN numbering
        ' restarts at 1.
        dtCodeudor.Rows.Clear()
        Try
            Dim i As Integer
            For i = 0 To dtRecuperado.Rows.Count - 1
                ' TextBox4 and Label7 serve as staging for each row, because MakeDatasetCodeudor
                ' reads the row values from those controls. Fill them before each call.
                TextBox4.Tag = dtRecuperado.Rows(i).Item("CODCODEUDOR")
                TextBox4.Text = dtRecuperado.Rows(i).Item("NUMCODEUDOR")
                Label7.Text = dtRecuperado.Rows(i).Item("CODEUDOR")
                MakeDatasetCodeudor()
            Next
        Catch ex As Exception
            ' A failing row stops the loop, but the Finally block still shows the rows loaded so
            ' far.
            MsgBox(ex.ToString)
        Finally
            dtRecuperado.Dispose()
            ' The grid is refreshed and a fresh co-debtor entry prepared after every load,
            ' including a failed one.
            MostrarDataGrid()
            AgregarNuevoCodeudor()
        End Try

    End Sub
    Private Sub MakeTableCodeudor()
        ' The table name "dtCodeudor" must match the MappingName in MakeStyleCodeudor, or the grid
        ' ignores the style.
        dtCodeudor = New DataTable("dtCodeudor")
        dtCodeudor.Clear()

        Dim dtLin As DataColumn = New DataColumn("LIN", GetType(Long))
        Dim dtCodCodeudor As DataColumn = New DataColumn("CODCODEUDOR", GetType(Long))
        ' NUMCODEUDOR is an Integer column, so assigning non-numeric text from TextBox4 raises a
        ' conversion error.
        Dim dtNumCodeudor As DataColumn = New DataColumn("NUMCODEUDOR", GetType(Integer))
        Dim dtNomCodeudor As DataColumn = New DataColumn("CODEUDOR", GetType(String))

        dtCodeudor.Columns.Add(dtLin)
        dtCodeudor.Columns.Add(dtCodCodeudor)
        dtCodeudor.Columns.Add(dtNumCodeudor)
        dtCodeudor.Columns.Add(dtNomCodeudor)

    End Sub

    Private Sub MakeDatasetCodeudor()
        ' Line numbers are 1-based: with 2 rows present, i becomes 3, LIN is 3 and the new row
        ' sits at index 2. This works because rows are only ever appended.
        i = dtCodeudor.Rows.Count + 1
        newRow1 = dtCodeudor.NewRow
        newRow1.Item("LIN") = i
        ' The row is added before its other fields are filled, and those fields are then set
        ' through the row index i - 1.
        dtCodeudor.Rows.Add(newRow1)

        dtCodeudor.Rows(i - 1).Item("CODCODEUDOR") = TextBox4.Tag
        dtCodeudor.Rows(i - 1).Item("NUMCODEUDOR") = TextBox4.Text
        dtCodeudor.Rows(i - 1).Item("CODEUDOR") = Label7.Text
    End Sub
    Private Sub MakeStyleCodeudor()
        ' Once a table style has column styles, the DataGrid shows only the columns listed in it,
        ' so LIN and CODCODEUDOR stay hidden.
        Dim tableStyle As New DataGridTableStyle
        Dim textColumStyle As DataGridTextBoxColumn

        tableStyle.MappingName = "dtCodeudor"
        tableStyle.AlternatingBackColor = Color.LightGray
        tableStyle.AllowSorting = False
        tableStyle.ReadOnly = True

        textColumStyle = New DataGridTextBoxColumn()
        textColumStyle.MappingName = "NUMCODEUDOR"
        textColumStyle.HeaderText = "Código"
        textColumStyle.Width = 100
        tableStyle.GridColumnStyles.Add(textColumStyle)

        textColumStyle = New DataGridTextBoxColumn()
        textColumStyle.MappingName = "CODEUDOR"
        textColumStyle.HeaderText = "Codeudor"
        ' The name column's width is fixed when the style is built: a form 700 wide gives 500.
        ' Resizing the form later does not change it.
        textColumStyle.Width = Me.Width - 200
        tableStyle.GridColumnStyles.Add(textColumStyle)

        tableStyle.SelectionBackColor = Color.PaleGreen
        ' The header uses the form's lower-right gradient colour, matching the colours passed to
        ' the permission dialog.
        tableStyle.HeaderBackColor = BottomRightColor.Color

        dgCodeudor.ReadOnly = True
        ' Existing styles are cleared first, so calling this again does not leave two styles
        ' mapped to the same table.
        dgCodeudor.TableStyles.Clear()
        dgCodeudor.TableStyles.Add(tableStyle)
    End Sub

End Class
End Namespace
