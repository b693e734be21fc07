' Holds the quick client form's field validations, its tab-like panel switching and the grid of a
' client's references (other lenders' debts with amount, instalment, balance, last date, phone and
' contact). The current client code lives in TextBox1.Tag, and every reference query, insert, edit
' and delete is keyed on it. References reach the grid in three steps: CargarReferencia refills
' the local dtReferencia from sentCliente, MakeStyleReferencia builds the grid style, and
' MostrarDataGrid binds the table. Add, modify and delete all open a dialog or call sentCliente
' first, then run CargarReferencia and MostrarDataGrid so the grid shows the stored state again.
' MakeTableReferencia must run before any of these, because they all use the dtReferencia field.
Namespace Prestamos
Partial Public Class ClienteRapido
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Data-access object behind the combo lists, the reference list and reference deletion. Every
    ''' call here passes either the company code or the current client code.
    ''' </summary>
    Private sentCliente As SentCliente.Cliente
    Private dtZona As DataTable
    Private dtDepartamento As DataTable
    Private dtCiudad As DataTable
    ''' <summary>
    ''' In-memory copy of the client's references that the grid binds to. Its table name
    ''' "dtReferencia" must match the grid style's MappingName, or the column styles are not
    ''' applied.
    ''' </summary>
    Private dtReferencia As DataTable
    ''' <summary>
    ''' Scratch values shared by MakeDatasetReferencia: the 1-based line number and the row being
    ''' built.
    ''' </summary>
    Private newRow1 As DataRow
    Private i As Integer

    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Fecha1 As Fecha.Fecha
    Friend WithEvents Panel0 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents TxtConta1 As TextConta.TxtConta
    Friend WithEvents cmdVistaPrevia As System.Windows.Forms.Button
    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents cmdIdentificacion As System.Windows.Forms.Button
    Friend WithEvents cmdUbicacion As System.Windows.Forms.Button
    Friend WithEvents cmdObservacion As System.Windows.Forms.Button
    Friend WithEvents FlatComboBox1 As vbWindowsUI.FlatComboBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents FlatComboBox2 As vbWindowsUI.FlatComboBox
    Friend WithEvents FlatComboBox3 As vbWindowsUI.FlatComboBox
    Friend WithEvents cmdVarios As System.Windows.Forms.Button
    Friend WithEvents Fecha3 As Fecha.Fecha
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents cmdReferencia As System.Windows.Forms.Button
    Friend WithEvents dgReferencia As System.Windows.Forms.DataGrid

    'Validacion de Dependencias
    Private Sub TextBox5_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        If Me.cmdGrabar.Enabled = True Then
            If TextBox5.Text = "" Then
            Else
                ' The third argument joins an exclusion of the current client's own code with the
                ' RUC column. A true result is therefore read as another client already holding
                ' this number, and the field is emptied. The check runs only while the save button
                ' is enabled.
                If funcion.Validar_Tabla_cod_string("CODCLIENTE", "PRESTAMOCLIENTE", "CODCLIENTE <> " & Val(TextBox1.Tag) & " AND RUC", TextBox5.Text, EmpCodigo) Then
                    Mensaje("Este numero pertenece a otro Cliente", Nothing)
                    TextBox5.Text = ""
                    TextBox5.Focus()
                End If
            End If
        End If
    End Sub

    Private Sub TextBox10_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox10.Validated
        ' The helper gets the save button, the code box and the description label together with
        ' the CARGO table and column names. Whatever text it returns is passed straight to
        ' Mensaje.
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox10, Label23, "CODCARGO", "CARGO", "DESCARGO", "NUMCARGO", EmpCodigo), Nothing)
    End Sub

    Private Sub Fecha3_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha3.Validated
        Mensaje(Fecha3.Mensaje, Nothing)
    End Sub

    Private Sub TxtConta1_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtConta1.Validated
        ' Tag takes the chart-of-accounts code found for the typed account, and 0 is treated as
        ' not found. Tag is written even when the save button is disabled, but the reset and the
        ' description below only run while it is enabled.
        TxtConta1.Tag = funcion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta1.Cuenta, EmpCodigo)
        If Me.cmdGrabar.Enabled = True Then
            If TxtConta1.Tag = 0 Then
                TxtConta1.Reset = True
                Label31.Text = ""
                Mensaje("Código no existe", Nothing)
            Else
                ' For an existing account, the control's text is rewritten from its own Cuenta
                ' value, and the label shows the account description looked up by code.
                TxtConta1.SetText(TxtConta1.Cuenta)
                Label31.Text = funcion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", TxtConta1.Tag, EmpCodigo)
            End If
        End If
    End Sub

    ''' <summary>
    ''' All six panels raise this handler, and all six buttons are restyled to match the
    ''' visible panel.
    ''' </summary>
    Private Sub Panel_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel0.VisibleChanged, Panel1.VisibleChanged, Panel2.VisibleChanged, Panel3.VisibleChanged, Panel4.VisibleChanged, Panel5.VisibleChanged
        ' Each panel lights up one button in bold, and the pairs are not in declaration order:
        ' Panel0 goes with VistaPrevia, Panel1 with Identificacion, Panel2 with Ubicacion, Panel3
        ' with Varios, Panel4 with Observacion and Panel5 with Referencia. Every call builds six
        ' new Font objects.
        If Panel0.Visible Then
            cmdVistaPrevia.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Else
            cmdVistaPrevia.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        End If
        If Panel1.Visible Then
            cmdIdentificacion.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Else
            cmdIdentificacion.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        End If
        If Panel2.Visible Then
            cmdUbicacion.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Else
            cmdUbicacion.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        End If
        If Panel3.Visible Then
            cmdVarios.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Else
            cmdVarios.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        End If
        If Panel4.Visible Then
            cmdObservacion.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Else
            cmdObservacion.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        End If
        If Panel5.Visible Then
            cmdReferencia.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Else
            cmdReferencia.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        End If
    End Sub

    'Llenar Combo
    Private Sub CargarZona()
        ' The rows of the table still bound to the combo are emptied first, and then the field is
        ' pointed at a fresh table from sentCliente. The two later Cargar methods follow the same
        ' steps.
        If dtZona.Rows.Count > 0 Then
            dtZona.Rows.Clear()
        End If
        dtZona = sentCliente.ZONA(EmpCodigo)
        FlatComboBox1.DataSource = dtZona
        ' The combos show the DESCRIPCION column and carry the CODIGO column as SelectedValue.
        FlatComboBox1.ValueMember = "CODIGO"
        FlatComboBox1.DisplayMember = "DESCRIPCION"
    End Sub

    Private Sub CargarDepartamento()
        If dtDepartamento.Rows.Count > 0 Then
            dtDepartamento.Rows.Clear()
        End If
        dtDepartamento = sentCliente.Departamento(EmpCodigo)
        FlatComboBox2.DataSource = dtDepartamento
        FlatComboBox2.ValueMember = "CODIGO"
        FlatComboBox2.DisplayMember = "DESCRIPCION"
    End Sub

    Private Sub CargarCiudad()
        If dtCiudad.Rows.Count > 0 Then
            dtCiudad.Rows.Clear()
        End If
        dtCiudad = sentCliente.Ciudad(EmpCodigo)
        FlatComboBox3.DataSource = dtCiudad
        FlatComboBox3.ValueMember = "CODIGO"
        FlatComboBox3.DisplayMember = "DESCRIPCION"
    End Sub

    Private Sub CargarReferencia()
        Dim dtReferenciaT As New DataTable
        ' The list is fetched for the client code held in TextBox1.Tag. The local table is emptied
        ' before the copy so that MakeDatasetReferencia numbers LIN from 1 again.
        dtReferenciaT = sentCliente.DsRecorrerReferencia(Val(TextBox1.Tag))
        dtReferencia.Rows.Clear()

        Try
            Dim rowIndex As Integer
            For rowIndex = 0 To dtReferenciaT.Rows.Count - 1
                ' Each source row is copied with CStr. A DBNull value raises an exception here,
                ' the loop stops, and the rows copied before it stay in dtReferencia; the error
                ' text is shown in a message box.
                MakeDatasetReferencia(CLng(dtReferenciaT.Rows(rowIndex)("CODREFERENCIA")), CStr(dtReferenciaT.Rows(rowIndex)("ENTIDAD")), CStr(dtReferenciaT.Rows(rowIndex)("MONTO")), CStr(dtReferenciaT.Rows(rowIndex)("CUOTA")), CStr(dtReferenciaT.Rows(rowIndex)("SALDO")), CStr(dtReferenciaT.Rows(rowIndex)("ULTIMAFECHA")), CStr(dtReferenciaT.Rows(rowIndex)("TELEFONO")), CStr(dtReferenciaT.Rows(rowIndex)("CONTACTO")))
            Next
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ' The temporary table is disposed whether or not the copy succeeds.
            dtReferenciaT.Dispose()
        End Try
    End Sub

#Region "Detalle Referencia"

    Private Sub MakeTableReferencia()
        ' Every column except the two codes is a String, so amounts and dates are shown exactly as
        ' the data layer gives them and are not formatted. LIN and CODREFERENCIA are kept in the
        ' table but have no grid column, which keeps them hidden.
        dtReferencia = New DataTable("dtReferencia")
        dtReferencia.Clear()

        Dim column0 As DataColumn = New DataColumn("LIN", GetType(Long))
        Dim column1 As DataColumn = New DataColumn("CODREFERENCIA", GetType(Long))
        Dim column2 As DataColumn = New DataColumn("ENTIDAD", GetType(String))
        Dim column3 As DataColumn = New DataColumn("MONTO", GetType(String))
        Dim column4 As DataColumn = New DataColumn("CUOTA", GetType(String))
        Dim column5 As DataColumn = New DataColumn("SALDO", GetType(String))
        Dim column6 As DataColumn = New DataColumn("ULTIMAFECHA", GetType(String))
        Dim column7 As DataColumn = New DataColumn("TELEFONO", GetType(String))
        Dim column8 As DataColumn = New DataColumn("CONTACTO", GetType(String))

        dtReferencia.Columns.Add(column0)
        dtReferencia.Columns.Add(column1)
        dtReferencia.Columns.Add(column2)
        dtReferencia.Columns.Add(column3)
        dtReferencia.Columns.Add(column4)
        dtReferencia.Columns.Add(column5)
        dtReferencia.Columns.Add(column6)
        dtReferencia.Columns.Add(column7)
        dtReferencia.Columns.Add(column8)

    End Sub

    Private Sub MakeDatasetReferencia(ByVal codReferencia As Long, ByVal entidad As String, ByVal monto As String, ByVal cuota As String, ByVal saldo As String, ByVal ultimaFecha As String, ByVal telefono As String, ByVal contacto As String)
        ' The new row's 1-based line is the current count plus one. It is added before the other
        ' fields are set and is then reached at index i - 1, which is the last row. Example: with
        ' 2 rows, i is 3, LIN is 3 and the row sits at index 2.
        i = dtReferencia.Rows.Count + 1
        newRow1 = dtReferencia.NewRow()

        newRow1("LIN") = i
        dtReferencia.Rows.Add(newRow1)
        dtReferencia.Rows(i - 1).Item("CODREFERENCIA") = codReferencia
        dtReferencia.Rows(i - 1).Item("ENTIDAD") = entidad
        dtReferencia.Rows(i - 1).Item("MONTO") = monto
        dtReferencia.Rows(i - 1).Item("CUOTA") = cuota
        dtReferencia.Rows(i - 1).Item("SALDO") = saldo
        dtReferencia.Rows(i - 1).Item("ULTIMAFECHA") = ultimaFecha
        dtReferencia.Rows(i - 1).Item("TELEFONO") = telefono
        dtReferencia.Rows(i - 1).Item("CONTACTO") = contacto
    End Sub

    Private Sub MakeStyleReferencia()
        Dim gridStyle As New DataGridTableStyle()

        gridStyle.MappingName = "dtReferencia"
        gridStyle.AlternatingBackColor = Color.LightGray
        gridStyle.AllowSorting = False
        gridStyle.ReadOnly = True

        Dim gridCol As DataGridTextBoxColumn

        gridCol = New DataGridTextBoxColumn
        gridCol.MappingName = "ENTIDAD"
        gridCol.HeaderText = "Entidad"
        ' The Entidad column takes the width that the form's width leaves over. For example, a
        ' form 1000 wide gives this column 380. The six fixed columns after it add up to 520.
        gridCol.Width = Me.Width - 620
        gridStyle.GridColumnStyles.Add(gridCol)

        gridCol = New DataGridTextBoxColumn
        gridCol.MappingName = "MONTO"
        gridCol.HeaderText = "Monto"
        gridCol.Width = 80
        gridStyle.GridColumnStyles.Add(gridCol)

        gridCol = New DataGridTextBoxColumn
        gridCol.MappingName = "CUOTA"
        gridCol.HeaderText = "Cuota"
        gridCol.Width = 50
        gridStyle.GridColumnStyles.Add(gridCol)

        gridCol = New DataGridTextBoxColumn
        gridCol.MappingName = "SALDO"
        gridCol.HeaderText = "Saldo"
        gridCol.Width = 80
        gridStyle.GridColumnStyles.Add(gridCol)

        gridCol = New DataGridTextBoxColumn
        gridCol.MappingName = "ULTIMAFECHA"
        gridCol.HeaderText = "Última Fecha"
        gridCol.Width = 80
        gridStyle.GridColumnStyles.Add(gridCol)

        gridCol = New DataGridTextBoxColumn
        gridCol.MappingName = "TELEFONO"
        gridCol.HeaderText = "Teléfono"
        gridCol.Width = 90
        gridStyle.GridColumnStyles.Add(gridCol)

        gridCol = New DataGridTextBoxColumn
        gridCol.MappingName = "CONTACTO"
        gridCol.HeaderText = "Contacto"
        gridCol.Width = 140
        gridStyle.GridColumnStyles.Add(gridCol)

        gridStyle.SelectionBackColor = Color.PaleGreen
        gridStyle.BackColor = Me.TopLeftColor.Color
        gridStyle.HeaderBackColor = Me.BottomRightColor.Color
        gridStyle.SelectionForeColor = System.Drawing.Color.Black
        dgReferencia.CaptionBackColor = Me.BottomRightColor.Color
        dgReferencia.ReadOnly = True

        ' Existing styles are cleared before the new one is added, so repeated calls leave only
        ' one style.
        dgReferencia.TableStyles.Clear()
        dgReferencia.TableStyles.Add(gridStyle)
    End Sub

    Private Sub EliminarReferencia()
        Dim frm As New frmMensaje
        frm.lblMensaje.Text = "Desea eliminar este detalle?"
        frm.ShowDialog()

        ' Deletion sends the client code, the reference code and entity of the current row, and
        ' the user and company codes. The row is found through CurrentRowIndex in dtReferencia,
        ' which matches the grid order only because sorting is turned off in the grid style.
        If frm.DialogResult = Windows.Forms.DialogResult.Yes Then
            Try
                If sentCliente.EliminarReferencia(Val(TextBox1.Tag), CLng(dtReferencia.Rows(dgReferencia.CurrentRowIndex)("CODREFERENCIA")), CType(dtReferencia.Rows(dgReferencia.CurrentRowIndex)("ENTIDAD"), String), UsuCodigo, EmpCodigo) = True Then
                    Mensaje("Registro eliminado", Nothing)
                Else
                    Mensaje("Registro no fue eliminado", Nothing)
                End If
            Catch ex As Exception
                MsgBox(ex.ToString)
            Finally
            End Try
        Else
            ' When the user answers anything other than Yes, the highlighted row is unselected.
            dgReferencia.UnSelect(dgReferencia.CurrentRowIndex)
        End If
        frm.Dispose()

        ' The list is reloaded and rebound whether the delete succeeded, failed or was declined.
        CargarReferencia()
        MostrarDataGrid()
    End Sub

    Private Sub dgReferencia_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgReferencia.MouseUp
        Try
            ' The whole current row is selected on each click, because the modify and delete links
            ' only continue when IsSelected returns true for it. An exception, for example when
            ' the grid has no rows, is ignored, and focus still moves to the reference button.
            dgReferencia.Select(dgReferencia.CurrentRowIndex)
        Catch ex As Exception
        Finally
            cmdReferencia.Focus()
        End Try
    End Sub

    Private Sub MostrarDataGrid()
        Dim numrow As Integer
        Dim CelldtGrid As DataGridCell

        ' The style is rebuilt on every call, but the grid is bound only when the references panel
        ' is visible and the table has rows. Otherwise the styles are cleared again and the grid
        ' is unbound.
        MakeStyleReferencia()
        If Me.Panel5.Visible = True Then
            If dtReferencia.Rows.Count <> 0 Then
                dgReferencia.DataSource = dtReferencia
                numrow = dtReferencia.Rows.Count - 1
                ' The current cell is placed on the last row. For example, with 3 rows the cell is
                ' (2, 0).
                CelldtGrid = New DataGridCell(numrow, 0)
                dgReferencia.CurrentCell = CelldtGrid
            Else
                dgReferencia.TableStyles.Clear()
                dgReferencia.DataSource = Nothing
            End If
        Else
            dgReferencia.TableStyles.Clear()
            dgReferencia.DataSource = Nothing
        End If
        cmdNuevo.Focus()
    End Sub

    Private Sub LinkAgregar_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkAgregar.LinkClicked
        Dim frm As New Referencia
        frm.codCliente = Val(TextBox1.Tag)
        ' A reference code of 0 opens the reference dialog for a new entry of the current client.
        frm.codReferencia = 0
        frm.ShowDialog()
        frm.Dispose()

        ' The list is reloaded after the dialog closes whether or not anything was saved.
        CargarReferencia()
        MostrarDataGrid()
    End Sub

    Private Sub LinkModificar_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkModificar.LinkClicked
        Try
            If dgReferencia.IsSelected(dgReferencia.CurrentRowIndex) = False Then
                Mensaje("Seleccione una Referencia", Nothing)
            Else
                Dim frm As New Referencia

                frm.codCliente = Val(TextBox1.Tag)
                ' The dialog gets the hidden reference code together with the visible fields of
                ' the selected row, so that it edits that reference and does not create a new one.
                frm.codReferencia = CType(dtReferencia.Rows(dgReferencia.CurrentRowIndex)("CODREFERENCIA"), Long)

                frm.TextBox1.Text = CType(dtReferencia.Rows(dgReferencia.CurrentRowIndex)("ENTIDAD"), String)
                frm.TextBox2.Text = CType(dtReferencia.Rows(dgReferencia.CurrentRowIndex)("MONTO"), String)
                frm.TextBox3.Text = CType(dtReferencia.Rows(dgReferencia.CurrentRowIndex)("CUOTA"), String)
                frm.TextBox4.Text = CType(dtReferencia.Rows(dgReferencia.CurrentRowIndex)("SALDO"), String)
                frm.TextBox5.Text = CType(dtReferencia.Rows(dgReferencia.CurrentRowIndex)("TELEFONO"), String)
                frm.TextBox6.Text = CStr(dtReferencia.Rows(dgReferencia.CurrentRowIndex)("CONTACTO"))
                frm.Fecha1.Text = CType(dtReferencia.Rows(dgReferencia.CurrentRowIndex)("ULTIMAFECHA"), String)

                frm.ShowDialog()
                frm.Dispose()
            End If
        Catch ex As Exception
        End Try

        CargarReferencia()
        MostrarDataGrid()
    End Sub

    Private Sub LinkEliminar_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkEliminar.LinkClicked
        Try
            ' When there is no current row, IsSelected can raise an exception; the Catch below
            ' then shows the same request to select a reference.
            If dgReferencia.IsSelected(dgReferencia.CurrentRowIndex) = False Then
                Mensaje("Seleccione una Referencia", Nothing)
            Else
                EliminarReferencia()
            End If
        Catch ex As Exception
            Mensaje("Seleccione una Referencia", Nothing)
        End Try
    End Sub

#End Region

End Class
End Namespace
