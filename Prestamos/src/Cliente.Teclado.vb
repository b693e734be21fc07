' Handles keyboard and link events for the client form: editing and deleting rows of the
' references grid, opening the client report, looking up and validating a city code, totalling
' outstanding balances, and moving focus between fields. Most KeyPress handlers share one filter,
' where a character absent from StringCadena is swallowed, and Enter moves focus to the next
' field, first showing the panel that holds it. KeyDown handlers map the Up and Down arrows onto
' the same field chain. TextBox1.Tag carries the client code used by the reference, report and
' balance code, and the city lookup returns its result through the shared Campo_*_tablas fields.
Imports Reportes
Imports Funcion.Funcion
Imports SentCliente.Cliente
Imports vb = Microsoft.VisualBasic
Namespace Prestamos
Partial Public Class Cliente
    Inherits System.Windows.Forms.Form

#Region " Referencias "
    ''' <summary>
    ''' Opens the Referencia dialog prefilled from the current grid row and passes both the client
    ''' code and the reference code, so the dialog can save against that row. It is shown modally,
    ''' so the reload below runs only after the dialog closes.
    ''' </summary>
    Private Sub LinkModificar_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkModificar.LinkClicked
        Try
            ' IsSelected is true only when the current row is actually highlighted. A row that
            ' merely holds the cursor after a reload does not count, so the user must click the
            ' row first.
            If dgReferencia.IsSelected(dgReferencia.CurrentRowIndex) = False Then
                Mensaje("Seleccione una Referencia", Nothing)
            Else
                Dim frmRef As New Referencia
                frmRef.codCliente = Val(TextBox1.Tag)
                ' Every field is read by column name from dtReferencia at the grid's current
                ' index, so the grid rows must stay in the same order as the table rows.
                frmRef.codReferencia = dtReferencia.Rows(dgReferencia.CurrentRowIndex).Item("CODREFERENCIA")
                frmRef.TextBox1.Text = dtReferencia.Rows(dgReferencia.CurrentRowIndex).Item("ENTIDAD").ToString()
                frmRef.TextBox2.Text = dtReferencia.Rows(dgReferencia.CurrentRowIndex).Item("MONTO").ToString()
                frmRef.TextBox3.Text = dtReferencia.Rows(dgReferencia.CurrentRowIndex).Item("CUOTA").ToString()
                frmRef.TextBox4.Text = dtReferencia.Rows(dgReferencia.CurrentRowIndex).Item("SALDO").ToString()
                frmRef.TextBox5.Text = dtReferencia.Rows(dgReferencia.CurrentRowIndex).Item("TELEFONO").ToString()
                frmRef.TextBox6.Text = dtReferencia.Rows(dgReferencia.CurrentRowIndex).Item("CONTACTO").ToString()
                frmRef.Fecha1.Text = dtReferencia.Rows(dgReferencia.CurrentRowIndex).Item("ULTIMAFECHA")
                frmRef.ShowDialog()
                ' Dispose is called right after ShowDialog returns, because a form shown modally
                ' is not disposed when it closes.
                frmRef.Dispose()
            End If
        Catch ex As Exception
            Mensaje(ex.Message, Nothing)
        End Try
        ' The reload runs after every path, including the warning and a reported exception, so
        ' the grid always reflects whatever the modal dialog saved.
        CargarReferencia()
        MostrarDataGrid()
    End Sub

    ''' <summary>
    ''' Deletion is delegated to EliminarReferencia once a row is highlighted. Any exception,
    ''' including one raised inside EliminarReferencia, is reported with the same selection prompt
    ''' rather than its own message.
    ''' </summary>
    Private Sub LinkEliminar_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkEliminar.LinkClicked
        Try
            ' The colon puts the message and the early exit on one conditional line, so
            ' EliminarReferencia is reached only with a highlighted row.
            If dgReferencia.IsSelected(dgReferencia.CurrentRowIndex) = False Then Mensaje("Seleccione una Referencia", Nothing) : Exit Sub
            EliminarReferencia()
        Catch ex As Exception
            Mensaje("Seleccione una Referencia", Nothing)
        End Try
    End Sub

#End Region

#Region " Reporte Cliente "
    Private Sub cmdReporte_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReporte.Click
        ' The report is built only for a positive client code held in TextBox1.Tag, so a form with
        ' no loaded client does nothing.
        If TextBox1.Tag > 0 Then infCliente(TextBox1.Tag)
    End Sub

    ''' <summary>
    ''' Builds the infCliente report, feeds it the data returned by Informe.infCliente for the given
    ''' code, and shows it in a maximized viewer with the group tree hidden. Ver and reporte are
    ''' replaced on each call.
    ''' </summary>
    Private Sub infCliente(ByVal codCliente As Long)
        Ver = New VerInformes
        reporte = New Reportes.infCliente
        reporte.SetDataSource(Informe.infCliente(codCliente))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = (reporte)
        Ver.WindowState = FormWindowState.Maximized
        ' Show is non-modal, so the report window stays open while the user keeps working on the
        ' client form.
        Ver.Show()
    End Sub
#End Region

#Region " Datos Laborales "
    ''' <summary>
    ''' StringCadena acts as a whitelist. InStr returns 0 when the character is absent, and the key
    ''' is then swallowed through e.Handled. Enter (13) moves on to txtSueldo only if StringCadena
    ''' itself contains Chr(13); otherwise Enter is discarded like any other rejected key.
    ''' </summary>
    Private Sub txtAntiguedad_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAntiguedad.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then txtSueldo.Focus()
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Same filter as txtAntiguedad. Enter continues to TextBox15, so Enter walks txtAntiguedad,
    ''' txtSueldo, TextBox15 in turn.
    ''' </summary>
    Private Sub txtSueldo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSueldo.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TextBox15.Focus()
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Up and Down move focus along the same chain that Enter uses. Setting e.Handled stops the
    ''' arrow from also being processed by the text box itself.
    ''' </summary>
    Private Sub txtAntiguedad_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAntiguedad.KeyDown
        Dim KeyCode As Short = e.KeyCode
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up
                TextBox15.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                txtSueldo.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Mirror of txtAntiguedad's arrows: Up goes back to txtAntiguedad and Down goes on to
    ''' TextBox15.
    ''' </summary>
    Private Sub txtSueldo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSueldo.KeyDown
        Dim KeyCode As Short = e.KeyCode
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up
                txtAntiguedad.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                TextBox15.Focus()
                e.Handled = True
        End Select
    End Sub
#End Region

#Region " Foto's y Obligaciones "
    ''' <summary>
    ''' Up returns to TextBox3 and Down continues to TextBox25. This is the start of the chain
    ''' TextBox22, TextBox25, TextBox26, TxtMoneda2.
    ''' </summary>
    Private Sub TextBox22_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox22.KeyDown
        Dim KeyCode As Short = e.KeyCode
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up
                TextBox3.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                TextBox25.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' On Enter, Panel1 is made the only visible panel before focusing TextBox25. A control on a
    ''' hidden panel cannot receive focus, so the panel switch has to come first.
    ''' </summary>
    Private Sub TextBox22_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox22.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Panel0.Visible = False
                Panel1.Visible = True
                Panel2.Visible = False
                Panel3.Visible = False
                Panel4.Visible = False
                TextBox25.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Same filter and Panel1 switch as TextBox22. Enter continues to TextBox26.
    ''' </summary>
    Private Sub TextBox25_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox25.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Panel0.Visible = False
                Panel1.Visible = True
                Panel2.Visible = False
                Panel3.Visible = False
                Panel4.Visible = False
                TextBox26.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Up goes back to TextBox22 and Down goes on to TextBox26, matching the Enter order.
    ''' </summary>
    Private Sub TextBox25_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox25.KeyDown
        Dim KeyCode As Short = e.KeyCode
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up
                TextBox22.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                TextBox26.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' TextBox28 starts a second path: Down and Enter lead to TextBox27, and from there to Fecha1.
    ''' </summary>
    Private Sub TextBox28_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox28.KeyDown
        Dim KeyCode As Short = e.KeyCode
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up
                TextBox26.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                TextBox27.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Enter keeps Panel1 in front and continues to TextBox27, the same target as the Down arrow.
    ''' </summary>
    Private Sub TextBox28_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox28.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Panel0.Visible = False
                Panel1.Visible = True
                Panel2.Visible = False
                Panel3.Visible = False
                Panel4.Visible = False
                TextBox27.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Enter moves from TextBox26 to TxtMoneda2, the balance total field filled by Importe.
    ''' </summary>
    Private Sub TextBox26_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox26.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Panel0.Visible = False
                Panel1.Visible = True
                Panel2.Visible = False
                Panel3.Visible = False
                Panel4.Visible = False
                TxtMoneda2.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Up goes back to TextBox25 and Down goes on to TxtMoneda2.
    ''' </summary>
    Private Sub TextBox26_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox26.KeyDown
        Dim KeyCode As Short = e.KeyCode
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up
                TextBox25.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                TxtMoneda2.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Up goes back to TextBox28. Down leaves this group of fields for Fecha1.
    ''' </summary>
    Private Sub TextBox27_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox27.KeyDown
        Dim KeyCode As Short = e.KeyCode
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up
                TextBox28.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Enter shows Panel1 and focuses Fecha1, the same target as the Down arrow above.
    ''' </summary>
    Private Sub TextBox27_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox27.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Panel0.Visible = False
                Panel1.Visible = True
                Panel2.Visible = False
                Panel3.Visible = False
                Panel4.Visible = False
                Fecha1.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Sends Up to Fecha1 and Down to Fecha2, the same mapping as Fecha4_KeyDown1.
    ''' </summary>
    Private Sub fecha4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim KeyCode As Short = e.KeyCode
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up
                Fecha1.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                Fecha2.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Same filter as the other fields. Enter shows Panel1 and then focuses Fecha2.
    ''' </summary>
    Private Sub fecha4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Panel0.Visible = False
                Panel1.Visible = True
                Panel2.Visible = False
                Panel3.Visible = False
                Panel4.Visible = False
                Fecha2.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Up goes back to Fecha2 and Down goes on to TextBox8.
    ''' </summary>
    Private Sub TextBox19_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox19.KeyDown
        Dim KeyCode As Short = e.KeyCode
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up
                Fecha2.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                TextBox8.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Besides the usual filter, '*' (42) opens the city search. Buscar_Tabla reports the choice
    ''' through the shared Campo_clave_tablas, Campo_numero_tablas and Campo_descripcion_tablas
    ''' fields. A zero key means nothing was picked, and the field is then left unchanged. Either
    ''' way the '*' is cleared so it is never typed into the box. For this to work, StringCadena
    ''' must contain '*'.
    ''' </summary>
    Private Sub TextBox19_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox19.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TextBox8.Focus()
            If KeyAscii = 42 Then
                Call Buscar_Tabla("CIUDAD", "DESCIUDAD", "CODCIUDAD", "NUMCIUDAD", "Buscar Ciudad", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    ' Tag holds the internal city key, Text holds the city number the user sees,
                    ' and Label69 holds the description. This is the same layout that
                    ' TextBox19_Validated writes.
                    TextBox19.Tag = Campo_clave_tablas
                    TextBox19.Text = Campo_numero_tablas
                    Label69.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Up goes back to TextBox9 and Down goes on to TextBox5.
    ''' </summary>
    Private Sub TextBox23_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox23.KeyDown
        Dim KeyCode As Short = e.KeyCode
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up
                TextBox9.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                TextBox5.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Enter brings Panel1 to the front and then focuses TextBox5.
    ''' </summary>
    Private Sub TextBox23_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox23.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Panel0.Visible = False
                Panel1.Visible = True
                Panel2.Visible = False
                Panel3.Visible = False
                Panel4.Visible = False
                TextBox5.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Runs only while cmdGrabar is enabled and the box is not blank. The typed number is
    ''' uppercased before the lookup, and Label69 is cleared first, so a failed lookup leaves no
    ''' stale description behind.
    ''' </summary>
    Private Sub TextBox19_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox19.Validated
        If cmdGrabar.Enabled = False Then Exit Sub
        Dim Codigo As Long, descripcion As String
        If TextBox19.Text.Trim = "" Then Exit Sub
        TextBox19.Text = TextBox19.Text.ToUpper
        Label69.Text = ""
        ' ValidarTabla returns the CODCIUDAD whose NUMCIUDAD matches the text for company
        ' EmpCodigo, or 0 when there is no match. The result goes into Tag even when it is 0.
        Codigo = sentFuncion.ValidarTabla("CODCIUDAD", "CIUDAD", "NUMCIUDAD", TextBox19.Text, EmpCodigo)
        TextBox19.Tag = Codigo
        If Codigo = 0L Then
            Mensaje("Codigo no existe...Verifique!!!", Nothing)
            ' Putting focus back on the box keeps the user on the field until a valid city number
            ' is entered.
            TextBox19.Focus()
            Exit Sub
        End If
        descripcion = sentFuncion.Descripcion_Tabla("RTRIM(DESCIUDAD)", "CIUDAD", "NUMCIUDAD", TextBox19.Text, EmpCodigo)
        Label69.Text = descripcion
    End Sub

    ''' <summary>
    ''' Shows whatever text Fecha4.Mensaje holds each time the date field is validated.
    ''' </summary>
    Private Sub Fecha4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha4.Validated
        Mensaje(Fecha4.Mensaje, Nothing)
    End Sub

    ''' <summary>
    ''' Up goes back to Fecha1 and Down goes on to Fecha2.
    ''' </summary>
    Private Sub Fecha4_KeyDown1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha4.KeyDown
        Dim KeyCode As Short = e.KeyCode
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up
                Fecha1.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                Fecha2.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Enter moves to Fecha2, and '*' shows Fecha4.Mensaje. KeyAscii is not cleared for '*', so the
    ''' character still reaches Fecha4 after the message.
    ''' </summary>
    Private Sub Fecha4_KeyPress1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha4.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha2.Focus()
            End If
            If KeyAscii = 42 Then Mensaje(Fecha4.Mensaje, Nothing)
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Loads the client's installment rows from DsImporte_Cuota, using the code in TextBox1.Tag and
    ''' the text of TextBox1, and adds up their Saldo column into TxtMoneda2. TxtMoneda3 is reset to
    ''' 0. For example, balances of 100.50, null and 40 give 140.50, because a DBNull balance counts
    ''' as 0. With no rows, the total written is 0.
    ''' </summary>
    Public Sub Importe()
        Dim i As Integer, j As Integer, SumaCapital As Decimal
        dtImporte_cuota = sentCliente.DsImporte_Cuota(Val(TextBox1.Tag), TextBox1.Text)
        If dtImporte_cuota.Rows.Count >= 0 Then
            For i = 0 To dtImporte_cuota.Rows.Count - 1
                SumaCapital += CDec(IIf(IsDBNull(dtImporte_cuota.Rows.Item(i).Item("Saldo")) = True, 0, dtImporte_cuota.Rows.Item(i).Item("Saldo")))
                j = i + 1
            Next
            ' TextoSQL is the TxtMoneda method that receives the Decimal total. TxtMoneda3 is set
            ' through Text instead.
            TxtMoneda2.TextoSQL(SumaCapital)
            TxtMoneda3.Text = 0
        End If
    End Sub

    ''' <summary>
    ''' Up goes back to TextBox26 and Down goes on to TxtMoneda3.
    ''' </summary>
    Private Sub TxtMoneda2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda2.KeyDown
        Dim KeyCode As Short = e.KeyCode
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up
                TextBox26.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                TxtMoneda3.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Enter keeps Panel1 visible and continues to TxtMoneda3.
    ''' </summary>
    Private Sub TxtMoneda2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Panel0.Visible = False
                Panel1.Visible = True
                Panel2.Visible = False
                Panel3.Visible = False
                Panel4.Visible = False
                TxtMoneda3.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Up leads to TextBox28, not TxtMoneda2, so the arrow path and the Enter path through these
    ''' fields differ. Down goes on to Fecha1.
    ''' </summary>
    Private Sub TxtMoneda3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda3.KeyDown
        Dim KeyCode As Short = e.KeyCode
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up
                TextBox28.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Enter shows Panel1 and then focuses Fecha1.
    ''' </summary>
    Private Sub TxtMoneda3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Panel0.Visible = False
                Panel1.Visible = True
                Panel2.Visible = False
                Panel3.Visible = False
                Panel4.Visible = False
                Fecha1.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
#End Region

    ''' <summary>
    ''' Up goes back to TextBox7 and Down goes on to FlatComboBox1.
    ''' </summary>
    Private Sub TextBox24_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox24.KeyDown
        Dim KeyCode As Short = e.KeyCode
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up
                TextBox7.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                FlatComboBox1.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Unlike the arrow keys, Enter brings Panel3 to the front and jumps to TextBox13 instead of
    ''' FlatComboBox1.
    ''' </summary>
    Private Sub TextBox24_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox24.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Panel0.Visible = False
                Panel1.Visible = False
                Panel2.Visible = False
                Panel3.Visible = True
                Panel4.Visible = False
                TextBox13.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

End Class
End Namespace
