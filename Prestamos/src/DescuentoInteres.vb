' Lets a user pick a loan, choose a range of pending installments, lower the interest, moratorio
' and punitorio amounts of each installment, and save the result through prest. Control flows in
' this order. txtPrestamo resolves the typed number to an internal loan code kept in its Tag. The
' Desde and Hasta boxes are checked against the pending installments, and a valid Hasta loads
' dtCuotas into the grid. Selecting a row copies its OLD and NEW amounts into the edit boxes, and
' GrabarCuota writes the edited amounts back into that row. cmdGrabar then saves the whole table.
' The field fila is shared by the grid handlers and the row-editing methods.
Namespace Prestamos
Public Class DescuentoInteres

    ''' <summary>
    ''' Data source of the grid. It is replaced by buscarPrestamo, edited in place by CargarCuotas
    ''' and TotalCuota, trimmed by EliminarCuota and sent whole to AgregarDescuentoInteres.
    ''' </summary>
    Private dtCuotas As New DataTable
    Dim prest As New SentPrestamo.Prestamo
    Dim valorcelda As Decimal
    ''' <summary>
    ''' Index of the last clicked grid row. CellClick sets it, and SelectionChanged, CargarCuotas
    ''' and TotalCuota read the row it points to.
    ''' </summary>
    Dim fila As Integer
    Dim columna As Integer
    Dim valorcuota As Decimal
    Dim codcajero As Integer
    Dim fecvcto As Date
    ''' <summary>
    ''' Database server clock, read once on Load. SelectionChanged compares due dates against it,
    ''' not against the local machine time.
    ''' </summary>
    Dim fecserver As Date
    ''' <summary>
    ''' Sent as the authorizing user when saving. DesUsuarioAuto is shown in Label9 at Load, so both
    ''' should be set before the form loads.
    ''' </summary>
    Public Property CodUsuarioAuto() As Integer
    Public Property DesUsuarioAuto() As String
    ''' <summary>
    ''' Accepts only digits, Backspace, Enter and '*'. Enter moves to txtDesdeCuota, and '*' opens a
    ''' loan search instead of typing.
    ''' </summary>
    Private Sub txtPrestamo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPrestamo.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim texto As String = "0123456789" & Chr(Keys.Back) & Chr(Keys.Enter) & "*"
        Dim dt As DataTable

        KeyAscii = Asc(e.KeyChar)
        ' Any other character becomes 0, and the last line of the handler then marks it handled so
        ' it never reaches the box.
        If InStr(texto, Chr(KeyAscii)) = 0 Then KeyAscii = 0

        ' Enter is zeroed after moving focus, so it is swallowed rather than inserted.
        If KeyAscii = Keys.Enter Then
            txtDesdeCuota.Focus()
            KeyAscii = 0
        End If

        ' 42 is the character code of '*'.
        If KeyAscii = 42 Then
            ' Searches loans that are not deleted, joined to their request and client, and shows
            ' client name, request number and delivery date. The pick comes back through the
            ' Campo_*_tablas values.
            Buscar_Tabla("PRESTAMOCABECERA PC " & _
                                "INNER JOIN PRESTAMOSOLICITUD PS ON PC.CODSOLICITUD = PS.CODSOLICITUD " & _
                                "INNER JOIN PRESTAMOCLIENTE CL ON PC.CODCLIENTE = CL.CODCLIENTE",
                            "LTRIM(RTRIM(CL.APELLIDO)+ ' ' + RTRIM(CL.NOMBRE))",
                            "PC.CODPRESTAMO",
                            "CAST(PC.NUMPRESTAMO AS VARCHAR)",
                            "Buscar Préstamo",
                            "PC.ELIMINADO = 0 AND PC.CODEMPRESA = ",
                            "", "",
                            "RTRIM(PS.NUMSOLICITUD)", "Solicitud Nº",
                            "CONVERT(VARCHAR(10), PC.FECHAENTREGA, 103)", "Entrega",
                            "", "", "", "", "")

            ' A nonzero key means a loan was chosen. Its code goes to Tag and its number to Text,
            ' matching what the Validated handler would produce.
            If Campo_clave_tablas <> 0 Then
                txtPrestamo.Tag = Campo_clave_tablas
                txtPrestamo.Text = Campo_numero_tablas
                lblCliente.Text = Campo_descripcion_tablas
            End If

            KeyAscii = 0

        End If

        If KeyAscii = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Turns the typed loan number into the internal loan code in Tag and shows the client name.
    ''' Text that is not a plain number, or a number with no match, is rejected and focus is sent
    ''' back.
    ''' </summary>
    Private Sub txtPrestamo_Validated(sender As Object, e As EventArgs) Handles txtPrestamo.Validated
        Dim txtcliente As New TextBox
        Dim i As Integer
        If txtPrestamo.Text <> "" Then
            Dim numero As Long
            ' NumberStyles.None accepts only digits, so input such as "-5" or " 12" fails here
            ' before any query runs.
            If Not Long.TryParse(txtPrestamo.Text, Globalization.NumberStyles.None, Globalization.CultureInfo.InvariantCulture, numero) Then
                txtPrestamo.Tag = 0
                lblCliente.Text = ""
                MsgBox("No mi pana el prestamo no existe")
                txtPrestamo.Focus()
                Exit Sub
            End If

            ' Looks up CODPRESTAMO by NUMPRESTAMO within the current company, skipping deleted
            ' loans. The later Desde and Hasta queries use this Tag, not the typed number.
            txtPrestamo.Tag = funcion.Validar_Tabla("CODPRESTAMO", "PRESTAMOCABECERA", "NUMPRESTAMO", txtPrestamo.Text, EmpCodigo & "AND ELIMINADO = 0")

            ' The throwaway TextBox only carries the client code in its Tag for the name lookup on
            ' the next line.
            txtcliente.Tag = funcion.Validar_Tabla("CODCLIENTE", "PRESTAMOCABECERA", "NUMPRESTAMO", txtPrestamo.Text, EmpCodigo & "AND ELIMINADO = 0")

            lblCliente.Text = funcion.Descripcion_Tabla("LTRIM(RTRIM(NOMBRE)) + ' ' + LTRIM(RTRIM(APELLIDO))", "PRESTAMOCLIENTE", "CODCLIENTE", txtcliente.Tag, EmpCodigo)

            ' The code treats a Tag of 0 as no match.
            If txtPrestamo.Tag = 0 Then
                MsgBox("No mi pana el prestamo no existe")
                txtPrestamo.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the old table's rows, then binds the grid to the new table from AgregarCuotas for the
    ''' given loan and installment range.
    ''' </summary>
    Private Sub buscarPrestamo(ByVal CODPRESTAMO As Integer, desdecuota As Integer, Hastacuota As Integer)
        dtCuotas.Rows.Clear()
        dtCuotas = prest.AgregarCuotas(CODPRESTAMO, desdecuota, Hastacuota)
        dgvCuotas.DataSource = dtCuotas
        dgvCuotas.ClearSelection()

    End Sub

    Private Sub cmdCancelar_Click(sender As Object, e As EventArgs) Handles cmdCancelar.Click
        dgvCuotas.ClearSelection()
        dtCuotas.Rows.Clear()
        limpiar()
        txtPrestamo.Focus()
    End Sub
    ''' <summary>
    ''' Resets every input. The Tags return to 0, and Label9 is also cleared, which is why Load sets
    ''' the authorization text after calling this.
    ''' </summary>
    Private Sub limpiar()
        txtPrestamo.Text = ""
        txtPrestamo.Tag = 0
        chkMoraPun.Checked = False
        txtPunitorioNew.Text = ""
        txtPunitorioOld.Text = ""
        txtMoratorioNew.Text = ""
        txtMoratorioOld.Text = ""
        txtInteresNew.Text = ""
        txtInteresOld.Text = ""
        txtPunitorioOld.Text = ""
        txtMoratorioOld.Text = ""
        txtDesdeCuota.Text = ""
        txtDesdeCuota.Tag = 0
        txtHastaCuota.Text = ""
        txtHastaCuota.Tag = 0
        Label9.Text = ""
        lblCliente.Text = ""
    End Sub
    ''' <summary>
    ''' Clears only the edit boxes, keeping the loan, the range and the loaded grid.
    ''' </summary>
    Private Sub limpiardetalle()
        chkMoraPun.Checked = False
        txtPunitorioNew.Text = ""
        txtPunitorioOld.Text = ""
        txtMoratorioNew.Text = ""
        txtMoratorioOld.Text = ""
        txtInteresNew.Text = ""
        txtInteresOld.Text = ""
        txtPunitorioOld.Text = ""
        txtMoratorioOld.Text = ""
    End Sub
    ''' <summary>
    ''' Makes the moratorio and punitorio boxes read-only. Only chkMoraPun makes them editable
    ''' again.
    ''' </summary>
    Private Sub HabilitarCampos()
        txtPunitorioNew.ReadOnly = True
        txtMoratorioNew.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Row-level buttons stay off until a grid row is selected or a range is loaded.
    ''' </summary>
    Private Sub DeshabilitarBotones()
        GrabarCuota.Enabled = False
        EliminarCuota.Enabled = False
    End Sub

    ''' <summary>
    ''' Checks every row for a change, then saves. The first row whose three NEW amounts all equal
    ''' their OLD amounts shows a message and cancels the whole save.
    ''' </summary>
    Private Sub cmdGrabar_Click(sender As Object, e As EventArgs) Handles cmdGrabar.Click
        Dim respuesta As Boolean
        Dim desmora As Integer
        Dim x As Integer
        Dim mensaje As Integer = 0
        If chkMoraPun.Checked = True Then
            desmora = 1
        Else
            desmora = 0
        End If
        For x = 0 To dtCuotas.Rows.Count - 1
            ' The three nested checks mean a row is rejected only when interest, punitorio and
            ' moratorio are all unchanged. One changed amount is enough to pass.
            If dtCuotas.Rows(x).Item("INTERES_NEW") = dtCuotas.Rows(x).Item("INTERES_OLD") Then
                If dtCuotas.Rows(x).Item("PUNITORIO_NEW") = dtCuotas.Rows(x).Item("PUNITORIO_OLD") Then
                    If dtCuotas.Rows(x).Item("MORATORIO_NEW") = dtCuotas.Rows(x).Item("MORATORIO_OLD") Then
                        MsgBox("La cuota n°: " & dtCuotas.Rows(x).Item("NUMCUOTA") & ", no sufrio cambios, se debe eliminar del detalle o realizar alguna modificación")

                        mensaje = 1
                    End If
                End If

            End If
            If mensaje = 1 Then
                Exit Sub
            End If
        Next
        ' Sends the edited table, the loan code from Tag, the range texts, the authorizing user
        ' and the company. The Boolean result only picks which message to show.
        respuesta = prest.AgregarDescuentoInteres(dtCuotas, txtPrestamo.Tag, txtDesdeCuota.Text, txtHastaCuota.Text, Me.CodUsuarioAuto, EmpCodigo)
        If respuesta = True Then
            Principal.Mensaje("Registro guardado correctamente.", Nothing)
        Else
            Principal.Mensaje("El registro no se pudo guardar, favor verifique", Nothing)
        End If

        ' The form is reset whether or not the save succeeded.
        dtCuotas.Rows.Clear()
        limpiar()
        txtPrestamo.Focus()

    End Sub

    ''' <summary>
    ''' The check box unlocks moratorio and punitorio for editing. The same flag is stored per row
    ''' as DESMORAPUN by CargarCuotas.
    ''' </summary>
    Private Sub chkMoraPun_CheckedChanged(sender As Object, e As EventArgs) Handles chkMoraPun.CheckedChanged
        If chkMoraPun.Checked = True Then
            txtMoratorioNew.ReadOnly = False
            txtPunitorioNew.ReadOnly = False
        Else
            txtMoratorioNew.ReadOnly = True
            txtPunitorioNew.ReadOnly = True

        End If
    End Sub

    ''' <summary>
    ''' Locks the moratorio and punitorio boxes and disables the row buttons. It then sets the
    ''' authorization label after limpiar has cleared it, and reads the server date.
    ''' </summary>
    Private Sub DescuentoInteres_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        limpiar()
        HabilitarCampos()
        DeshabilitarBotones()
        Label9.Text = "Descuento autorizado por " & Me.DesUsuarioAuto & ""
        txtPrestamo.Focus()
        fecserver = funcion.ExecuteScalar("SELECT GETDATE()")
    End Sub

    ''' <summary>
    ''' At least one of the three edit boxes must hold text. The selected row is then updated and
    ''' re-totalled, and the buttons stay off until another row is selected.
    ''' </summary>
    Private Sub GrabarCuota_Click(sender As Object, e As EventArgs) Handles GrabarCuota.Click
        If txtMoratorioNew.Text.Trim <> "" Or txtPunitorioNew.Text.Trim <> "" Or txtInteresNew.Text.Trim <> "" Then
            CargarCuotas()
            TotalCuota(dtCuotas, txtDesdeCuota.Text, txtHastaCuota.Text)
            DeshabilitarBotones()
            limpiardetalle()

        Else
            MsgBox("No es posible modificar una cuota no seleccionada, favor verifique")
        End If

    End Sub

    ''' <summary>
    ''' Finds the installment by matching the NUMCUOTA of grid row fila, then stores the three
    ''' edited amounts and the check flag in that row.
    ''' </summary>
    Private Sub CargarCuotas()
        Dim cuota As Integer
        Dim x As Integer
        Dim desmora As Integer
        If chkMoraPun.Checked = True Then
            desmora = 1
        Else
            desmora = 0
        End If

        cuota = dgvCuotas.Rows(fila).Cells("NUMCUOTA").Value
        For x = 0 To dtCuotas.Rows.Count - 1
            If dtCuotas.Rows(x).Item("NUMCUOTA") = cuota Then
                ' Removing "." undoes the N0 grouping before Val. For example, "12.500" becomes
                ' "12500", which gives 12500, and a blank box gives 0.
                dtCuotas.Rows(x).Item("INTERES_NEW") = Val(Replace(txtInteresNew.Text, ".", ""))
                dtCuotas.Rows(x).Item("MORATORIO_NEW") = Val(Replace(txtMoratorioNew.Text, ".", ""))
                dtCuotas.Rows(x).Item("PUNITORIO_NEW") = Val(Replace(txtPunitorioNew.Text, ".", ""))
                dtCuotas.Rows(x).Item("DESMORAPUN") = desmora
            End If
        Next

    End Sub
    ''' <summary>
    ''' Recomputes TOTAL for the selected installment as amortization plus administrative cost plus
    ''' the three NEW amounts. For example, 100.000 + 5.000 + 20.000 + 0 + 0 stores 125000.
    ''' </summary>
    Private Sub TotalCuota(dt As DataTable, cuota As Integer, hasta As Integer)
        Dim cuotau As Integer
        Dim x As Integer
        Dim amortizacion As Integer
        Dim gasto As Integer
        Dim interes As Integer
        Dim moratorio As Integer
        Dim punitorio As Integer
        Dim totalcuota As Integer

        cuotau = dgvCuotas.Rows(fila).Cells("NUMCUOTA").Value
        If dt.Rows.Count <> 0 Then

            For x = 0 To dt.Rows.Count - 1
                If dt.Rows(x).Item("NUMCUOTA") = cuotau Then
                    ' Each cell is turned into text, stripped of "." and parsed with Val.
                    ' Assigning to Integer rounds any fraction.
                    amortizacion = Val(Replace(dt.Rows(x).Item("AMORTIZACION"), ".", ""))
                    gasto = Val(Replace(dt.Rows(x).Item("GASTOADMINISTRATIVO"), ".", ""))
                    interes = Val(Replace(dt.Rows(x).Item("INTERES_NEW"), ".", ""))
                    moratorio = Val(Replace(dt.Rows(x).Item("MORATORIO_NEW"), ".", ""))
                    punitorio = Val(Replace(dt.Rows(x).Item("PUNITORIO_NEW"), ".", ""))
                    totalcuota = amortizacion + gasto + interes + moratorio + punitorio
                    dt.Rows(x).Item("TOTAL") = totalcuota
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Up and Down move between fields. Up from the interest box goes back to txtPrestamo.
    ''' </summary>
    Private Sub txtInteresNew_KeyDown(sender As Object, e As KeyEventArgs) Handles txtInteresNew.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                txtPrestamo.Focus()
                e.Handled = True
            Case Keys.Down
                txtMoratorioNew.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Uses the same character filter as txtPrestamo. Enter moves to moratorio but is not zeroed,
    ''' so the key is not marked handled.
    ''' </summary>
    Private Sub txtInteresNew_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtInteresNew.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim texto As String = "0123456789" & Chr(Keys.Back) & Chr(Keys.Enter) & "*"

        KeyAscii = Asc(e.KeyChar)
        If InStr(texto, Chr(KeyAscii)) = 0 Then KeyAscii = 0

        If KeyAscii = Keys.Enter Then
            txtMoratorioNew.Focus()
        End If

        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Allows only a reduction. A new amount above the OLD amount, or below 0, is reset to OLD. For
    ''' example, OLD 50.000 with 60000 typed is reset to 50.000, while 30000 is reformatted as
    ''' 30.000.
    ''' </summary>
    Private Sub txtInteresNew_Validated(sender As Object, e As EventArgs) Handles txtInteresNew.Validated
        Dim total As Decimal
        Dim old As Decimal

        total = Val(Replace(txtInteresNew.Text, ".", ""))
        old = Val(Replace(txtInteresOld.Text, ".", ""))
        If total > old Or total < 0 Then
            MsgBox("El monto Ingresado no es valido, favor verifique")
            txtInteresNew.Text = String.Format("{0:N0}", old)
        Else
            txtInteresNew.Text = String.Format("{0:N0}", total)
        End If

    End Sub
    ''' <summary>
    ''' Shows frmCajero modally with the given content, header and table, and returns its resultado
    ''' after the dialog closes.
    ''' </summary>
    Public Shared Function frmcajero(ByVal contenido As String, ByVal header As String, ByVal dt As DataTable) As Integer

        Dim FForm As New frmCajero(contenido, header, dt)

        FForm.ShowDialog()

        Return FForm.resultado

    End Function

    ''' <summary>
    ''' Down moves to txtDesdeCuota, and Up keeps focus on txtPrestamo.
    ''' </summary>
    Private Sub txtPrestamo_KeyDown(sender As Object, e As KeyEventArgs) Handles txtPrestamo.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                txtPrestamo.Focus()
                e.Handled = True
            Case Keys.Down
                txtDesdeCuota.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub txtDesdeCuota_KeyDown(sender As Object, e As KeyEventArgs) Handles txtDesdeCuota.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                txtPrestamo.Focus()
                e.Handled = True
            Case Keys.Down
                txtHastaCuota.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Uses the same filter as txtPrestamo. Enter moves to txtHastaCuota and is swallowed.
    ''' </summary>
    Private Sub txtDesdeCuota_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtDesdeCuota.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim texto As String = "0123456789" & Chr(Keys.Back) & Chr(Keys.Enter) & "*"

        KeyAscii = Asc(e.KeyChar)
        If InStr(texto, Chr(KeyAscii)) = 0 Then KeyAscii = 0

        If KeyAscii = Keys.Enter Then
            txtHastaCuota.Focus()
            KeyAscii = 0
        End If

        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Checks the start installment against the lowest and highest installments that still have an
    ''' interest or amortization balance. For example, if installments 4 to 12 are pending, entering
    ''' 2 shows the valid range and returns focus.
    ''' </summary>
    Private Sub txtDesdeCuota_Validated(sender As Object, e As EventArgs) Handles txtDesdeCuota.Validated
        If txtDesdeCuota.Text <> "" Then
            Try
                Dim minimo As Integer = funcion.ExecuteScalar("SELECT ISNULL(MIN(NUMCUOTA), 0) FROM PRESTAMODETALLE WHERE CODPRESTAMO = " & txtPrestamo.Tag & " AND (SALDOINTERES + SALDOAMORTI > 0)")
                Dim maximo As Integer = funcion.ExecuteScalar("SELECT ISNULL(MAX(NUMCUOTA), 0) FROM PRESTAMODETALLE WHERE CODPRESTAMO = " & txtPrestamo.Tag & " AND (SALDOINTERES + SALDOAMORTI > 0)")

                ' ISNULL turns "no pending installments" into 0 for both values. The loan is then
                ' reported as unavailable for discounts.
                If minimo <> 0 And maximo <> 0 Then
                    If Val(txtDesdeCuota.Text) < minimo Or Val(txtDesdeCuota.Text) > maximo Then
                        Principal.Mensaje("La cuota ingresada no es válida, las cuotas pendientes son de la n° " & minimo & " a la n° " & maximo, Nothing)
                        txtDesdeCuota.Focus()
                    End If
                Else
                    Principal.Mensaje("El prestamo ingresado no esta disponible para realizar descuentos.", Nothing)
                    txtDesdeCuota.Focus()
                End If

            Catch ex As Exception
                ' Any query or conversion error is shown in full and leaves the entry unchanged.
                MsgBox(ex.ToString)
            End Try

        End If
    End Sub

    Private Sub txtMoratorioNew_KeyDown(sender As Object, e As KeyEventArgs) Handles txtMoratorioNew.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                txtInteresNew.Focus()
                e.Handled = True
            Case Keys.Down
                txtPunitorioNew.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Enter moves to punitorio without being zeroed, like the interest box.
    ''' </summary>
    Private Sub txtMoratorioNew_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtMoratorioNew.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim texto As String = "0123456789" & Chr(Keys.Back) & Chr(Keys.Enter) & "*"

        KeyAscii = Asc(e.KeyChar)
        If InStr(texto, Chr(KeyAscii)) = 0 Then KeyAscii = 0

        If KeyAscii = Keys.Enter Then
            txtPunitorioNew.Focus()
        End If

        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Same rule as interest: the moratorio amount may drop to anything from 0 to OLD, but never
    ''' rise above OLD.
    ''' </summary>
    Private Sub txtMoratorioNew_Validated(sender As Object, e As EventArgs) Handles txtMoratorioNew.Validated
        Dim total As Decimal
        Dim old As Decimal

        total = Val(Replace(txtMoratorioNew.Text, ".", ""))
        old = Val(Replace(txtMoratorioOld.Text, ".", ""))
        If total > old Or total < 0 Then
            MsgBox("El monto Ingresado no es valido, favor verifique")
            txtMoratorioNew.Text = String.Format("{0:N0}", old)
        Else
            txtMoratorioNew.Text = String.Format("{0:N0}", total)
        End If
    End Sub

    Private Sub txtPunitorioNew_KeyDown(sender As Object, e As KeyEventArgs) Handles txtPunitorioNew.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                txtMoratorioNew.Focus()
                e.Handled = True
            Case Keys.Down
                GrabarCuota.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub txtPunitorioNew_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPunitorioNew.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim texto As String = "0123456789" & Chr(Keys.Back) & Chr(Keys.Enter) & "*"

        KeyAscii = Asc(e.KeyChar)
        If InStr(texto, Chr(KeyAscii)) = 0 Then KeyAscii = 0

        If KeyAscii = Keys.Enter Then
            GrabarCuota.Focus()

        End If

        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Same reduce-only rule, applied to punitorio.
    ''' </summary>
    Private Sub txtPunitorioNew_Validated(sender As Object, e As EventArgs) Handles txtPunitorioNew.Validated
        Dim total As Decimal
        Dim old As Decimal

        total = Val(Replace(txtPunitorioNew.Text, ".", ""))
        old = Val(Replace(txtPunitorioOld.Text, ".", ""))
        If total > old Or total < 0 Then
            MsgBox("El monto Ingresado no es valido, favor verifique")
            txtPunitorioNew.Text = String.Format("{0:N0}", old)
        Else
            txtPunitorioNew.Text = String.Format("{0:N0}", total)
        End If
    End Sub

    ''' <summary>
    ''' Records the clicked row. fila is assigned before ClearSelection, so the SelectionChanged
    ''' event that call raises reads the new row. A header click gives -1, which throws at
    ''' Rows(fila), and the empty Catch swallows the error.
    ''' </summary>
    Private Sub dgvCuotas_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvCuotas.CellClick
        Try
            fila = e.RowIndex
            dgvCuotas.ClearSelection()
            dgvCuotas.Rows(fila).Selected = True

            Exit Sub

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Enables the row buttons and fills the edit boxes from grid row fila. OLD amounts go to the
    ''' read-only boxes and NEW amounts to the editable ones.
    ''' </summary>
    Private Sub dgvCuotas_SelectionChanged(sender As Object, e As EventArgs) Handles dgvCuotas.SelectionChanged
        Try
            GrabarCuota.Enabled = True
            EliminarCuota.Enabled = True
            fecvcto = dgvCuotas.Rows(fila).Cells("FECHAVCTO").Value.ToString
            ' Counts days from the server date to the due date. Fewer than 30 days, including a
            ' past due date, locks interest editing. For example, a due date 19 days ahead
            ' disables the box.
            If DateDiff(DateInterval.Day, fecserver, fecvcto) < 30 Then
                txtInteresNew.Enabled = False
            Else
                txtInteresNew.Enabled = True
            End If

            txtInteresOld.Text = String.Format("{0:N0}", CDec(dgvCuotas.Rows(fila).Cells("INTERES_OLD").Value.ToString))
            txtMoratorioOld.Text = String.Format("{0:N0}", CDec(dgvCuotas.Rows(fila).Cells("MORATORIO_OLD").Value.ToString))
            txtPunitorioOld.Text = String.Format("{0:N0}", CDec(dgvCuotas.Rows(fila).Cells("PUNITORIO_OLD").Value.ToString))

            txtInteresNew.Text = String.Format("{0:N0}", CDec(dgvCuotas.Rows(fila).Cells("INTERES_NEW").Value.ToString))
            txtMoratorioNew.Text = String.Format("{0:N0}", CDec(dgvCuotas.Rows(fila).Cells("MORATORIO_NEW").Value.ToString))
            txtPunitorioNew.Text = String.Format("{0:N0}", CDec(dgvCuotas.Rows(fila).Cells("PUNITORIO_NEW").Value.ToString))
            Exit Sub

        Catch ex As Exception
            ' Any failure, such as an empty grid or a cell that does not convert, turns the row
            ' buttons back off.
            DeshabilitarBotones()
        End Try
    End Sub

    Private Sub txtHastaCuota_KeyDown(sender As Object, e As KeyEventArgs) Handles txtHastaCuota.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                txtDesdeCuota.Focus()
                e.Handled = True
            Case Keys.Down
                txtInteresNew.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Enter moves to the interest box without being zeroed.
    ''' </summary>
    Private Sub txtHastaCuota_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtHastaCuota.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim texto As String = "0123456789" & Chr(Keys.Back) & Chr(Keys.Enter) & "*"

        KeyAscii = Asc(e.KeyChar)
        If InStr(texto, Chr(KeyAscii)) = 0 Then KeyAscii = 0

        If KeyAscii = Keys.Enter Then
            txtInteresNew.Focus()
        End If

        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Repeats the pending-range check for the end installment and also requires it to be no lower
    ''' than the start. Only when every check passes does it load the grid and enable the buttons.
    ''' </summary>
    Private Sub txtHastaCuota_Validated(sender As Object, e As EventArgs) Handles txtHastaCuota.Validated
        If txtHastaCuota.Text <> "" Then
            Try
                Dim minimo As Integer = funcion.ExecuteScalar("SELECT ISNULL(MIN(NUMCUOTA), 0) FROM PRESTAMODETALLE WHERE CODPRESTAMO = " & txtPrestamo.Tag & " AND (SALDOINTERES + SALDOAMORTI > 0)")
                Dim maximo As Integer = funcion.ExecuteScalar("SELECT ISNULL(MAX(NUMCUOTA), 0) FROM PRESTAMODETALLE WHERE CODPRESTAMO = " & txtPrestamo.Tag & " AND (SALDOINTERES + SALDOAMORTI > 0)")

                If minimo <> 0 And maximo <> 0 Then
                    If Val(txtHastaCuota.Text) < minimo Or Val(txtHastaCuota.Text) > maximo Then
                        Principal.Mensaje("La cuota ingresada no es válida, las cuotas pendientes son de la n° " & minimo & " a la n° " & maximo, Nothing)
                        txtHastaCuota.Focus()
                    ElseIf Val(txtHastaCuota.Text) < Val(txtDesdeCuota.Text) Then
                        Principal.Mensaje("La cuota ingresada no es válida, el hasta cuota no puede ser menor que el desde cuota", Nothing)
                        txtHastaCuota.Focus()
                    ElseIf Val(txtHastaCuota.Text) > maximo Then
                        Principal.Mensaje("La cuota ingresada no es válida, el hasta cuota no puede ser menor que el desde cuota", Nothing)
                        txtHastaCuota.Focus()
                    Else
                        ' The range texts are converted implicitly to the Integer parameters of
                        ' buscarPrestamo.
                        buscarPrestamo(txtPrestamo.Tag, txtDesdeCuota.Text, txtHastaCuota.Text)
                        HabilitarEdicion()
                    End If
                Else
                    Principal.Mensaje("El prestamo ingresado no esta disponible para realizar descuentos.", Nothing)
                    txtHastaCuota.Focus()
                End If

            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Removes only the last row, so the remaining installments stay a contiguous run from the
    ''' start. For example, with installments 4 to 7 loaded, only 7 can be removed, and choosing 5
    ''' shows a message instead.
    ''' </summary>
    Private Sub EliminarCuota_Click(sender As Object, e As EventArgs) Handles EliminarCuota.Click
        Dim numfila As Int16
        Dim numcuota As Int16
        Dim x As Int16
        ' The grid's current row index is used directly as the dtCuotas row index.
        numfila = dgvCuotas.CurrentRow.Index
        numcuota = dtCuotas.Rows(numfila).Item("NUMCUOTA")
        x = 0

        If numfila = dtCuotas.Rows.Count - 1 Then
            dtCuotas.Rows.RemoveAt(numfila)
            If dtCuotas.Rows.Count = 0 Then
                ' Saving is disabled once no installments remain.
                cmdGrabar.Enabled = False

            End If
        Else
            Principal.Mensaje("Se deben eliminar las cuotas posteriores", Nothing)
        End If
        If dtCuotas.Rows.Count = 0 Then
            EliminarCuota.Enabled = False
        End If
        dgvCuotas.ClearSelection()

    End Sub

    ''' <summary>
    ''' Called after a range loads, turning on saving and the row-level buttons.
    ''' </summary>
    Private Sub HabilitarEdicion()
        cmdGrabar.Enabled = True
        GrabarCuota.Enabled = True
        EliminarCuota.Enabled = True
    End Sub
End Class
End Namespace
