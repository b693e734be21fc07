' Client form logic for field validation, autofill from a member record, tab-button highlighting
' and the grid of references. Most Validated handlers act only while cmdGrabar is enabled. They
' resolve an entered number to an internal code, keep that code in the control's Tag (0 when not
' found) and show its description in a nearby label. The reference grid follows a fixed path:
' MakeTableReferencia builds dtReferencia, CargarReferencia refills it through
' MakeDatasetReferencia, and MostrarDataGrid restyles and binds it. Val(TextBox1.Tag) is the
' client code used by the RUC check and by loading, adding and deleting references.
Imports Funcion.Funcion
Imports BD.BD
Imports Informe
Imports cmdNuevo.cmdNuevo
Imports System.Drawing.Bitmap
Imports System.Drawing
Imports System.Drawing.Image
Imports WinPopup
Imports System.Data
Imports LaMarvin.Windows.Forms
Imports TextConta.TextConta
Imports System.Windows.Forms
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Namespace Prestamos
Partial Public Class Cliente
    Inherits System.Windows.Forms.Form

#Region " Codigo generado por el Diseñador de Windows Forms "

    ''' <summary>
    ''' Up and Down arrows move focus to TextBox11 and TextBox20; setting e.Handled keeps the arrow
    ''' from also acting inside this text box.
    ''' </summary>
    Private Sub TextBox12_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox12.KeyDown

        Select Case e.KeyCode
            Case Keys.Up
                TextBox11.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox20.Focus()
                e.Handled = True
        End Select

    End Sub
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        ' The shared code check's result goes straight to Mensaje. The member autofill below runs
        ' only afterwards, and only while saving is enabled and the code box is editable.
        Mensaje(funcion.crear_validated_codigo(cmdGrabar, TextBox1, TextBox2, "CODCLIENTE", "PRESTAMOCLIENTE", "ELIMINADO = 0 AND NUMCLIENTE" _
                 , EmpCodigo), Nothing)
        If cmdGrabar.Enabled = True And Not TextBox1.ReadOnly Then
            If TextBox1.Text = "" Then Exit Sub

            Dim num As Long
            ' Looks up the entered number in ASOCIACIONSOCIOS without passing EmpCodigo; a result
            ' above 0 is taken as a found member code.
            num = funcion.Validar_Tabla_Sin_Empresa("CODSOCIO", "ASOCIACIONSOCIOS", "NUMSOCIO", TextBox1.Text)

            If num > 0 Then
                If MsgBox("Socio encontrado... ¿Desea autocompletar el formulario?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "Cliente") = vbYes Then
                    ' Only the first row of the returned table is read for every field below.
                    dtSocio = sentCliente.VerificaSocio(num)

                    TextBox2.Text = dtSocio.Rows(0)("NOMBRE")
                    TextBox3.Text = dtSocio.Rows(0)("APELLIDO")
                    TextBox17.Text = dtSocio.Rows(0)("DIRECCION")
                    TextBox7.Text = dtSocio.Rows(0)("TELEFONO")

                    ' The combo Tags keep the raw codes, and SelectedValue is then set from them.
                    ' Val of a Tag compared with Nothing is a comparison with 0, so a code of 0 or
                    ' a non-numeric Tag clears the selection: Tag "0" gives Val 0, so
                    ' SelectedIndex becomes -1.
                    FlatComboBox1.Tag = dtSocio.Rows(0)("CODZONA")
                    FlatComboBox2.Tag = dtSocio.Rows(0)("CODDEPARTAMENTO")
                    FlatComboBox3.Tag = dtSocio.Rows(0)("CODCIUDAD")

                    If Val(FlatComboBox1.Tag) <> Nothing Then
                        FlatComboBox1.SelectedValue = Val(FlatComboBox1.Tag)
                    Else : FlatComboBox1.SelectedIndex = -1
                    End If

                    If Val(FlatComboBox2.Tag) <> Nothing Then
                        FlatComboBox2.SelectedValue = Val(FlatComboBox2.Tag)
                    Else : FlatComboBox2.SelectedIndex = -1
                    End If

                    If Val(FlatComboBox3.Tag) <> Nothing Then
                        FlatComboBox3.SelectedValue = Val(FlatComboBox3.Tag)
                    Else : FlatComboBox3.SelectedIndex = -1
                    End If


                    Fecha1.Text = dtSocio.Rows(0)("FECHAINGRESO")
                    Fecha2.Text = dtSocio.Rows(0)("FECHANACIMIENTO")

                    TextBox8.Tag = (dtSocio.Rows(0)("CODNACIONALIDAD"))
                    TextBox8.Text = dtSocio.Rows(0)("NUMNACIONALIDAD")
                    Label21.Text = dtSocio.Rows(0)("DESNACIONALIDAD")

                    TextBox9.Tag = (dtSocio.Rows(0)("CODCIVIL"))
                    TextBox9.Text = dtSocio.Rows(0)("NUMCIVIL")
                    Label22.Text = dtSocio.Rows(0)("DESCIVIL")

                    ' TextBox19 receives the same CODCIUDAD that FlatComboBox3 was given above,
                    ' plus its number and description.
                    TextBox19.Tag = (dtSocio.Rows(0)("CODCIUDAD"))
                    TextBox19.Text = dtSocio.Rows(0)("NUMCIUDAD")
                    Label69.Text = dtSocio.Rows(0)("DESCIUDAD")

                    ' The association name and the member's observation are joined into one note,
                    ' after a fixed prefix.
                    TextBox20.Text = "Asociación : " & dtSocio.Rows(0)("DESASOCIACION") & " " & dtSocio.Rows(0)("OBSERVACION")

                    TextBox14.Text = dtSocio.Rows(0)("LUGARTRABAJO")


                    TextBox10.Tag = (dtSocio.Rows(0)("CODCARGO"))
                    TextBox10.Text = dtSocio.Rows(0)("NUMCARGO")
                    Label23.Text = dtSocio.Rows(0)("DESCARGO")

                    TextBox15.Text = dtSocio.Rows(0)("DIRLABORAL")
                    TextBox18.Text = dtSocio.Rows(0)("TELEFLABORAL")
                    TextBox13.Text = dtSocio.Rows(0)("TITULOPROFESIONAL")
                    TextBox11.Text = dtSocio.Rows(0)("ANTERIORTRABAJO")
                    TextBox12.Text = dtSocio.Rows(0)("OTROSINGRESOS")
                    TextBox16.Text = dtSocio.Rows(0)("NOMBRECONYUGE")
                    TextBox21.Text = dtSocio.Rows(0)("NROCIPCONYUGE")
                    Fecha3.Text = dtSocio.Rows(0)("FECNACCONYUGE")
                    TextBox4.Text = dtSocio.Rows(0)("LUGARTRABCONYUGE")
                    TextBox6.Text = dtSocio.Rows(0)("TELEFTRACONYUGE")
                    ' ACTIVO is converted implicitly to Boolean for the check box.
                    CheckBox1.Checked = dtSocio.Rows(0)("ACTIVO")

                End If
            End If
        End If
    End Sub
    Private Sub Fecha1_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        ' The date control provides its own validation text, which is passed on to Mensaje
        ' unchanged.
        Mensaje(Fecha1.Mensaje, Nothing)
    End Sub
    Private Sub Fecha2_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje, Nothing)
    End Sub
    Private Sub TextBox8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.Validated
        If cmdGrabar.Enabled = True Then
            If TextBox8.Text.Trim = "" Then Exit Sub

            Dim Cod As Long, codNacionalidad As String
            ' The number is uppercased before the lookup, so both the lookup and the stored text
            ' use the uppercase form.
            TextBox8.Text = TextBox8.Text.ToUpper
            Label21.Text = ""
            ' ValidarTabla returns 0 when the number is not found. The Tag is written in both
            ' cases, so a stale nationality code never survives a failed entry.
            Cod = sentFuncion.ValidarTabla("CODNACIONALIDAD", "NACIONALIDAD", "NUMNACIONALIDAD", TextBox8.Text, EmpCodigo)
            TextBox8.Tag = Cod
            If Cod = 0 Then
                Mensaje("Codigo no existe...Verifique!!!", Nothing)
                TextBox8.Focus()
            Else
                ' The description is read with RTRIM so padded database text does not show
                ' trailing blanks in Label21.
                codNacionalidad = sentFuncion.Descripcion_Tabla("RTRIM(DESNACIONALIDAD)", "NACIONALIDAD", "NUMNACIONALIDAD", TextBox8.Text, EmpCodigo)
                Label21.Text = codNacionalidad
            End If
        End If

    End Sub
    Private Sub TextBox9_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.Validated
        ' The shared helper does the lookup, fills Label22 and returns the text shown by Mensaje,
        ' using the same code-in-Tag pattern as TextBox8.
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox9, Label22, "CODCIVIL", "ESTADOCIVIL", "DESCIVIL", "NUMCIVIL", EmpCodigo), Nothing)
    End Sub
    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        If cmdGrabar.Enabled = True Then
            If TextBox5.Text = "" Then Exit Sub
            ' The filter text excludes the client being edited (CODCLIENTE <> Val(TextBox1.Tag)),
            ' so only another client with this RUC counts as a clash. For a new client with an
            ' empty Tag, Val gives 0 and the filter becomes CODCLIENTE <> 0.
            If funcion.Validar_Tabla_cod_string("CODCLIENTE", "PRESTAMOCLIENTE", "CODCLIENTE <> " & Val(TextBox1.Tag) & " AND RUC", TextBox5.Text, EmpCodigo) = True Then
                Mensaje("Este numero pertenece a otro Cliente", Nothing)
                ' A clashing RUC is cleared and focus returns, so the duplicate cannot be left in
                ' the box.
                TextBox5.Text = ""
                TextBox5.Focus()
            End If
        End If
    End Sub
    Private Sub TextBox10_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox10, Label23, "CODCARGO", "CARGO", "DESCARGO", "NUMCARGO", EmpCodigo), Nothing)
    End Sub
    Private Sub Fecha3_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha3.Validated
        Mensaje(Fecha3.Mensaje, Nothing)
    End Sub
    Private Sub TxtConta1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta1.Validated
        ' The account Tag is set before the cmdGrabar test, so it is refreshed even when saving is
        ' disabled. A value of 0 means no matching account.
        TxtConta1.Tag = funcion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta1.Cuenta, EmpCodigo)
        If cmdGrabar.Enabled = True Then
            If TxtConta1.Tag = 0 Then
                ' On an unknown account the control is reset and its description label emptied.
                TxtConta1.Reset = True
                Label31.Text = ""
                Mensaje("Código no existe", Nothing)
            Else
                TxtConta1.SetText(TxtConta1.Cuenta)
                ' The description is fetched by the resolved CODPLANCUENTA held in the Tag, not by
                ' the typed account number.
                Label31.Text = funcion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", CStr(TxtConta1.Tag), EmpCodigo)
            End If
        End If
    End Sub
    ''' <summary>
    ''' One handler serves all six panels. Each change recomputes every tab button, so the button of
    ''' each visible panel is bold and all others are regular. Pairs: Panel0 with cmdVistaPrevia,
    ''' Panel1 with cmdIdentificacion, Panel2 with cmdUbicacion, Panel3 with cmdVarios, Panel4 with
    ''' cmdObservacion, Panel5 with cmdReferencia.
    ''' </summary>
    Private Sub Panel_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel3.VisibleChanged, _
            Panel2.VisibleChanged, Panel0.VisibleChanged, Panel1.VisibleChanged, Panel4.VisibleChanged, Panel5.VisibleChanged
        If Panel0.Visible = True Then
            cmdVistaPrevia.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Else : cmdVistaPrevia.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        End If

        If Panel1.Visible = True Then
            cmdIdentificacion.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Else : cmdIdentificacion.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        End If

        If Panel2.Visible = True Then
            cmdUbicacion.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Else : cmdUbicacion.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        End If

        If Panel3.Visible = True Then
            cmdVarios.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Else : cmdVarios.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        End If

        If Panel4.Visible = True Then
            cmdObservacion.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Else : cmdObservacion.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        End If

        If Panel5.Visible = True Then
            cmdReferencia.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Else : cmdReferencia.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        End If
    End Sub
    Private Sub CargarZona()
        ' Rows.Count > Nothing means more than 0 rows; old rows are cleared before the field is
        ' pointed at the freshly loaded table.
        If dtZona.Rows.Count > Nothing Then dtZona.Rows.Clear()
        dtZona = sentCliente.ZONA(EmpCodigo)
        ' The loaded table must provide CODIGO and DESCRIPCION columns for the value and display
        ' members; CargarDepartamento and CargarCiudad follow the same pattern.
        FlatComboBox1.DataSource = dtZona
        FlatComboBox1.ValueMember = "CODIGO"
        FlatComboBox1.DisplayMember = "DESCRIPCION"
    End Sub
    Private Sub CargarDepartamento()
        If dtDepartamento.Rows.Count > Nothing Then dtDepartamento.Rows.Clear()
        dtDepartamento = sentCliente.Departamento(EmpCodigo)
        FlatComboBox2.DataSource = dtDepartamento
        FlatComboBox2.ValueMember = "CODIGO"
        FlatComboBox2.DisplayMember = "DESCRIPCION"
    End Sub
    Private Sub CargarCiudad()
        If dtCiudad.Rows.Count > Nothing Then dtCiudad.Rows.Clear()
        dtCiudad = sentCliente.Ciudad(EmpCodigo)
        FlatComboBox3.DataSource = dtCiudad
        FlatComboBox3.ValueMember = "CODIGO"
        FlatComboBox3.DisplayMember = "DESCRIPCION"
    End Sub
    Private Sub CargarReferencia()

        Dim dsReferencia As New DataTable
        ' References are read for the client code in TextBox1.Tag.
        dsReferencia = sentCliente.DsRecorrerReferencia(Val(TextBox1.Tag))
        ' Clearing first keeps a reload from duplicating rows; the following rows get LIN
        ' renumbered from 1.
        dtReferencia.Rows.Clear()
        Try
            ' Each database row is copied field by field, so dtReferencia keeps its own column
            ' layout rather than the query's.
            For i As Integer = 0 To dsReferencia.Rows.Count - 1
                MakeDatasetReferencia(dsReferencia.Rows(i)("CODREFERENCIA"), _
                                      dsReferencia.Rows(i)("ENTIDAD"), _
                                      dsReferencia.Rows(i)("MONTO"), _
                                      dsReferencia.Rows(i)("CUOTA"), _
                                      dsReferencia.Rows(i)("SALDO"), _
                                      dsReferencia.Rows(i)("ULTIMAFECHA"), _
                                      dsReferencia.Rows(i)("TELEFONO"), _
                                      dsReferencia.Rows(i)("CONTACTO"))

            Next
        Catch ex As Exception
            ' Any error shows its full text. Rows copied before the failure stay in the table.
            MsgBox(ex.ToString)
        Finally
            dsReferencia.Dispose()
        End Try

    End Sub
    'MANEJEMOS LOS DETALLES GRILLA
    Private Sub MakeTableReferencia()
        ' The table name must equal the MappingName set in MakeStyleReferencia, or the grid style
        ' is not applied.
        dtReferencia = New DataTable("dtReferencia")
        dtReferencia.Clear()

        Dim LinColumn As DataColumn = New DataColumn("LIN", GetType(Long))
        Dim CodReferenciaColumn As DataColumn = New DataColumn("CODREFERENCIA", GetType(Long))
        Dim EntidadColumn As DataColumn = New DataColumn("ENTIDAD", GetType(String))
        ' Amounts, installment and balance are kept as strings, so the grid shows them as text
        ' converted from the database values.
        Dim MontoColumn As DataColumn = New DataColumn("MONTO", GetType(String))
        Dim CuotaColumn As DataColumn = New DataColumn("CUOTA", GetType(String))
        Dim SaldoColumn As DataColumn = New DataColumn("SALDO", GetType(String))
        Dim UltimaColumn As DataColumn = New DataColumn("ULTIMAFECHA", GetType(String))
        Dim TelefonoColumn As DataColumn = New DataColumn("TELEFONO", GetType(String))
        Dim ContactoColumn As DataColumn = New DataColumn("CONTACTO", GetType(String))

        dtReferencia.Columns.Add(LinColumn)
        dtReferencia.Columns.Add(CodReferenciaColumn)
        dtReferencia.Columns.Add(EntidadColumn)
        dtReferencia.Columns.Add(MontoColumn)
        dtReferencia.Columns.Add(CuotaColumn)
        dtReferencia.Columns.Add(SaldoColumn)
        dtReferencia.Columns.Add(UltimaColumn)
        dtReferencia.Columns.Add(TelefonoColumn)
        dtReferencia.Columns.Add(ContactoColumn)

    End Sub
    Private Sub MakeDatasetReferencia(ByVal codReferencia As Long, _
                                      ByVal entidad As String, _
                                      ByVal monto As String, _
                                      ByVal cuota As String, _
                                      ByVal saldo As String, _
                                      ByVal ultimaFecha As String, _
                                      ByVal telefono As String, _
                                      ByVal contacto As String)

        ' i is a class-level field. LIN is the row count plus one: an empty table gives LIN 1, and
        ' after two rows the next gets LIN 3.
        i = dtReferencia.Rows.Count + 1

        newRow1 = dtReferencia.NewRow
        newRow1("LIN") = i
        ' The row is added first and then filled by index i - 1, which is the row just appended at
        ' the end.
        dtReferencia.Rows.Add(newRow1)

        dtReferencia.Rows(i - 1)("CODREFERENCIA") = codReferencia
        dtReferencia.Rows(i - 1)("ENTIDAD") = entidad
        dtReferencia.Rows(i - 1)("MONTO") = monto
        dtReferencia.Rows(i - 1)("CUOTA") = cuota
        dtReferencia.Rows(i - 1)("SALDO") = saldo
        dtReferencia.Rows(i - 1)("ULTIMAFECHA") = ultimaFecha
        dtReferencia.Rows(i - 1)("TELEFONO") = telefono
        dtReferencia.Rows(i - 1)("CONTACTO") = contacto

    End Sub
    Private Sub MakeStyleReferencia()

        Dim myDataGridTableStyle As New DataGridTableStyle()
        ' Matches the dtReferencia table name so the style attaches when the grid is bound.
        myDataGridTableStyle.MappingName = "dtReferencia"
        myDataGridTableStyle.AlternatingBackColor = Color.LightGray
        myDataGridTableStyle.AllowSorting = False
        ' Sorting is disabled, so grid row positions stay equal to dtReferencia row indexes, which
        ' EliminarReferencia relies on.
        myDataGridTableStyle.ReadOnly = True

        Dim myTextColumn As DataGridTextBoxColumn

        myTextColumn = New DataGridTextBoxColumn()
        myTextColumn.MappingName = "ENTIDAD"
        myTextColumn.HeaderText = "Entidad"
        ' Entidad takes the width left after the fixed columns: a form 900 wide gives a column 280
        ' wide.
        myTextColumn.Width = Me.Width - 620
        myDataGridTableStyle.GridColumnStyles.Add(myTextColumn)

        myTextColumn = New DataGridTextBoxColumn()
        myTextColumn.MappingName = "MONTO"
        myTextColumn.HeaderText = "Monto"
        myTextColumn.Width = 80
        myDataGridTableStyle.GridColumnStyles.Add(myTextColumn)

        myTextColumn = New DataGridTextBoxColumn()
        myTextColumn.MappingName = "CUOTA"
        myTextColumn.HeaderText = "Cuota"
        myTextColumn.Width = 50
        myDataGridTableStyle.GridColumnStyles.Add(myTextColumn)

        myTextColumn = New DataGridTextBoxColumn()
        myTextColumn.MappingName = "SALDO"
        myTextColumn.HeaderText = "Saldo"
        myTextColumn.Width = 80
        myDataGridTableStyle.GridColumnStyles.Add(myTextColumn)

        myTextColumn = New DataGridTextBoxColumn()
        myTextColumn.MappingName = "ULTIMAFECHA"
        myTextColumn.HeaderText = "Última Fecha"
        myTextColumn.Width = 80
        myDataGridTableStyle.GridColumnStyles.Add(myTextColumn)

        myTextColumn = New DataGridTextBoxColumn()
        myTextColumn.MappingName = "TELEFONO"
        myTextColumn.HeaderText = "Teléfono"
        myTextColumn.Width = 90
        myDataGridTableStyle.GridColumnStyles.Add(myTextColumn)

        myTextColumn = New DataGridTextBoxColumn()
        myTextColumn.MappingName = "CONTACTO"
        myTextColumn.HeaderText = "Contacto"
        myTextColumn.Width = 140
        myDataGridTableStyle.GridColumnStyles.Add(myTextColumn)

        myDataGridTableStyle.SelectionBackColor = Color.PaleGreen

        ' Background and header colors are taken from the TopLeftColor and BottomRightColor
        ' components.
        myDataGridTableStyle.BackColor = TopLeftColor.Color
        myDataGridTableStyle.HeaderBackColor = BottomRightColor.Color
        myDataGridTableStyle.SelectionForeColor = Color.Black
        dgReferencia.CaptionBackColor = BottomRightColor.Color

        dgReferencia.ReadOnly = True
        ' Existing styles are cleared before adding, because this runs on every display and the
        ' collection rejects a second style with the same MappingName.
        dgReferencia.TableStyles.Clear()
        dgReferencia.TableStyles.Add(myDataGridTableStyle)


    End Sub
    Private Sub EliminarReferencia()
        ' A modal frmMensaje asks for confirmation; only a Yes result deletes.
        Dim Msg As New frmMensaje
        Msg.lblMensaje.Text = "Desea eliminar este detalle?"
        Msg.ShowDialog()
        If Msg.DialogResult = Windows.Forms.DialogResult.Yes Then
            Try
                ' The deletion is keyed by client code plus the CODREFERENCIA and ENTIDAD of the
                ' grid's current row, with user and company codes passed along.
                If sentCliente.EliminarReferencia(Val(TextBox1.Tag), _
                                               dtReferencia.Rows(dgReferencia.CurrentRowIndex)("CODREFERENCIA"), _
                                               dtReferencia.Rows(dgReferencia.CurrentRowIndex)("ENTIDAD"), _
                                               UsuCodigo, _
                                               EmpCodigo) Then


                    Mensaje("Registro eliminado", Nothing)

                Else : Mensaje("Registro no fue eliminado", Nothing)
                End If

            Catch ex As Exception
                ' An exception is reported the same way as a False result from the delete call.
                Mensaje("Registro no fue eliminado", Nothing)
            Finally

            End Try
        Else
            ' On any other answer the highlighted row is just deselected.
            dgReferencia.UnSelect(dgReferencia.CurrentRowIndex)
        End If
        Msg.Dispose()
        ' The table is reloaded and redisplayed whatever the answer, so the grid reflects the
        ' database state.
        CargarReferencia()
        MostrarDataGrid()
    End Sub
    Private Sub dgReferencia_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgReferencia.MouseUp
        Try
            ' Clicking highlights the whole current row. Errors, such as clicking an empty grid,
            ' are ignored, and focus still moves to cmdReferencia.
            dgReferencia.Select(dgReferencia.CurrentRowIndex)
        Catch ex As Exception
        Finally
            cmdReferencia.Focus()
        End Try

    End Sub
    Private Sub MostrarDataGrid()
        ' The style is rebuilt on every call before binding.
        MakeStyleReferencia()
        ' The grid is bound only when the references panel is visible and has rows. Otherwise
        ' styles and data source are cleared.
        If Panel5.Visible = True Then
            If dtReferencia.Rows.Count <> Nothing Then
                dgReferencia.DataSource = dtReferencia
                ' The current cell moves to the first column of the last row, for example row 2
                ' when three references are loaded.
                Dim LastRowIndex As Integer = dtReferencia.Rows.Count - 1
                Dim LastRowFirstColumn As DataGridCell = New DataGridCell(LastRowIndex, 0)
                dgReferencia.CurrentCell = LastRowFirstColumn

            Else
                dgReferencia.TableStyles.Clear()
                dgReferencia.DataSource = Nothing
            End If
        Else
            dgReferencia.TableStyles.Clear()
            dgReferencia.DataSource = Nothing
        End If
        ' Focus ends on cmdNuevo after every display, whether or not the grid was bound.
        Me.cmdNuevo.Focus()

    End Sub

    Private Sub LinkAgregar_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkAgregar.LinkClicked
        Dim frm As New Referencia
        ' The dialog receives the client code, and codReferencia is set to Nothing before it
        ' opens.
        frm.codCliente = Val(TextBox1.Tag)
        frm.codReferencia = Nothing
        frm.ShowDialog()
        frm.Dispose()

        ' ShowDialog blocks, so the reload runs only after the dialog closes, whatever it
        ' returned.
        CargarReferencia()
        MostrarDataGrid()
    End Sub


#End Region


End Class
End Namespace
