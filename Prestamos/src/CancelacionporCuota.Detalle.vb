' Shows a saved cancellation-by-instalment record with its instalment detail, and filters keyboard
' entry in the header fields. AsignarDataBindsBuscar fetches the header row by key and binds it
' into the text boxes and labels. It passes each amount box through TextoSQL, then calls
' CargarDetalle. CargarDetalle rebuilds dtDetalle through MakeTableDetalle and fills the grid
' whose visible columns MakeStyleDetalle defines. dtDescripcion, dtDetalle, i and newRow1 are
' declared outside these methods and carry state between them. The KeyPress handlers drop
' characters missing from StringCadena, move focus on Enter along a fixed field order, and open
' Buscar_Tabla lookups on an asterisk.
Namespace Prestamos
Partial Public Class CancelacionporCuota
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the header identified by parametro into the form and then reloads the instalment
    ''' detail grid.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)
        ' Adding a second Binding for the same property of a control raises ArgumentException, so
        ' any bindings left from an earlier call must be gone before the Add calls below.
        LimpiarDatabinds()
        ' Clear runs on the table object held before the reassignment, so dtDescripcion must not
        ' be Nothing on the first call or a NullReferenceException is raised here.
        dtDescripcion.Clear()
        dtDescripcion = sentCobro.DsRecorrerDescripcionCancel(parametro)

        ' Only the Text of TextBox2 is bound; its Tag is left untouched, and CargarDetalle later
        ' reads that Tag to choose the detail rows.
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCOMPROBANTE"))

        ' Each lookup field follows one pattern: Tag holds the internal code, Text the visible
        ' number, and the neighbouring label the description, the same triple the KeyPress lookups
        ' write back.
        TextBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCOMPROBANTE"))
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTIPOCOMPRO"))
        Label4.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCOMPROBANTE"))

        TextBox6.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSUCURSAL"))
        TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSUCURSAL"))
        Label16.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSUCURSAL"))

        TextBox3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODASOCIACION"))
        TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMASOCIACION"))
        Label5.DataBindings.Add(New Binding("Text", dtDescripcion, "DESASOCIACION"))

        TextBox7.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSOCIO"))
        TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSOCIO"))
        Label18.DataBindings.Add(New Binding("Text", dtDescripcion, "SOCIO"))

        TextBox8.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODPRESTAMO"))
        TextBox8.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPRESTAMO"))

        Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECCOMPROBANTE"))
        Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAPROCESO"))

        TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "OBSERVACION"))

        TextBox5.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
        TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))
        Label13.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMONEDA"))
        ' Runs after the currency fields are bound and before any amount box is bound, so it sees
        ' the currency of the loaded row.
        DecimalMoneda()

        TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "SALDOCAPITAL"))
        TxtMoneda2.DataBindings.Add(New Binding("Text", dtDescripcion, "INTERESMENSUAL"))
        TxtMoneda3.DataBindings.Add(New Binding("Text", dtDescripcion, "IMPORTECUOTA"))
        TxtMoneda5.DataBindings.Add(New Binding("Text", dtDescripcion, "SALDOINTERES"))
        ' The saved cancellation has no AMORTI/CUOTA/NUMCUOTA columns: capital, the loan's instalment and
        ' the total are shown; TxtMoneda18/TxtMoneda20 get the instalment range from CargarDetalle.
        TxtMoneda6.DataBindings.Add(New Binding("Text", dtDescripcion, "SALDOTOTAL"))
        TxtMoneda7.DataBindings.Add(New Binding("Text", dtDescripcion, "INTERESDEVENGADO"))
        TxtMoneda8.DataBindings.Add(New Binding("Text", dtDescripcion, "GASTOS"))
        TxtMoneda9.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCUENTO"))
        TxtMoneda10.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALGASTOS"))
        TxtMoneda11.DataBindings.Add(New Binding("Text", dtDescripcion, "IMPORTENETO"))
        TxtMoneda4.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION1"))
        TxtMoneda12.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION2"))
        Fecha4.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAULTPLANILLA"))
        TxtMoneda17.DataBindings.Add(New Binding("Text", dtDescripcion, "PLAZO"))

        ' Each box is handed its own text, which the binding has just filled from the current row.
        ' TxtMoneda18 and TxtMoneda20 are not bound here, so they are passed whatever text they
        ' already held.
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TxtMoneda5.TextoSQL(TxtMoneda5.Text)
        TxtMoneda6.TextoSQL(TxtMoneda6.Text)
        TxtMoneda7.TextoSQL(TxtMoneda7.Text)
        TxtMoneda8.TextoSQL(TxtMoneda8.Text)
        TxtMoneda9.TextoSQL(TxtMoneda9.Text)
        TxtMoneda10.TextoSQL(TxtMoneda10.Text)
        TxtMoneda11.TextoSQL(TxtMoneda11.Text)
        TxtMoneda4.TextoSQL(TxtMoneda4.Text)
        TxtMoneda12.TextoSQL(TxtMoneda12.Text)
        TxtMoneda17.TextoSQL(TxtMoneda17.Text)
        TxtMoneda18.TextoSQL(TxtMoneda18.Text)
        TxtMoneda20.TextoSQL(TxtMoneda20.Text)

        ' Runs after the values have been copied and processed, so the controls keep the displayed
        ' values without staying attached to dtDescripcion.
        LimpiarDatabinds()
        Panel1.Visible = False

        ' Must come last, because the detail query depends on TextBox2.Tag and the instalment
        ' range overwrites TxtMoneda18 and TxtMoneda20.
        CargarDetalle()
    End Sub
    ''' <summary>
    ''' Defines the twelve-column shape of dtDetalle; it replaces the table object rather than
    ''' emptying it.
    ''' </summary>
    Private Sub MakeTableDetalle()
        Dim LINColumn As DataColumn
        Dim CODPRESTAMOColumn As DataColumn
        Dim NUMPRESTAMOColumn As DataColumn
        Dim NUMCUOTAColumn As DataColumn
        Dim AMORTIZACIONColumn As DataColumn
        Dim INTERESColumn As DataColumn
        Dim CUOTAColumn As DataColumn
        Dim DESCUENTOColumn As DataColumn
        Dim VENCIMIENTOColumn As DataColumn
        Dim ORDENCOMPRANROColumn As DataColumn
        Dim NUMSOCIOColumn As DataColumn
        Dim SOCIOColumn As DataColumn

        ' The table name has to match the MappingName in MakeStyleDetalle, or the grid ignores the
        ' style and shows every column with default headers.
        dtDetalle = New DataTable("dtDetalle")
        dtDetalle.Clear()

        ' LIN and the two loan keys are Int64. Every other column is String, because CargarDetalle
        ' stores amounts as the text produced by the currency boxes.
        LINColumn = New DataColumn("LIN", GetType(System.Int64))
        CODPRESTAMOColumn = New DataColumn("CODPRESTAMO", GetType(System.Int64))
        NUMPRESTAMOColumn = New DataColumn("NUMPRESTAMO", GetType(System.Int64))
        NUMCUOTAColumn = New DataColumn("NUMCUOTA", GetType(System.String))
        AMORTIZACIONColumn = New DataColumn("AMORTIZACION", GetType(System.String))
        INTERESColumn = New DataColumn("INTERES", GetType(System.String))
        CUOTAColumn = New DataColumn("CUOTA", GetType(System.String))
        DESCUENTOColumn = New DataColumn("DESCUENTO", GetType(System.String))
        VENCIMIENTOColumn = New DataColumn("VENCIMIENTO", GetType(System.String))
        ORDENCOMPRANROColumn = New DataColumn("ORDENCOMPRANRO", GetType(System.String))
        NUMSOCIOColumn = New DataColumn("NUMSOCIO", GetType(System.String))
        SOCIOColumn = New DataColumn("SOCIO", GetType(System.String))

        dtDetalle.Columns.Add(LINColumn)
        dtDetalle.Columns.Add(CODPRESTAMOColumn)
        dtDetalle.Columns.Add(NUMPRESTAMOColumn)
        dtDetalle.Columns.Add(NUMCUOTAColumn)
        dtDetalle.Columns.Add(AMORTIZACIONColumn)
        dtDetalle.Columns.Add(INTERESColumn)
        dtDetalle.Columns.Add(CUOTAColumn)
        dtDetalle.Columns.Add(DESCUENTOColumn)
        dtDetalle.Columns.Add(VENCIMIENTOColumn)
        dtDetalle.Columns.Add(ORDENCOMPRANROColumn)
        dtDetalle.Columns.Add(NUMSOCIOColumn)
        dtDetalle.Columns.Add(SOCIOColumn)
    End Sub
    ''' <summary>
    ''' Shows five of the twelve columns, read-only and unsortable. LIN, the loan keys, DESCUENTO,
    ''' order number and socio stay in the table but are hidden.
    ''' </summary>
    Private Sub MakeStyleDetalle()
        Dim ts0 As New DataGridTableStyle
        ts0.MappingName = "dtDetalle"
        ts0.AlternatingBackColor = Color.LightGray
        ts0.AllowSorting = False
        ts0.ReadOnly = True
        Dim TextCol As DataGridTextBoxColumn

        TextCol = New DataGridTextBoxColumn()
        TextCol.MappingName = "NUMCUOTA"
        TextCol.HeaderText = "Nº"
        TextCol.Width = 55
        ts0.GridColumnStyles.Add(TextCol)

        TextCol = New DataGridTextBoxColumn()
        TextCol.MappingName = "VENCIMIENTO"
        TextCol.HeaderText = "Vencimiento"
        ' Computed once from the form's width when the style is built and not updated on resize.
        ' For example, a form 1000 wide gives this column 385, next to the fixed 55 + 115 × 3 =
        ' 400 of the others.
        TextCol.Width = Me.Width - 615
        ts0.GridColumnStyles.Add(TextCol)

        TextCol = New DataGridTextBoxColumn()
        TextCol.MappingName = "AMORTIZACION"
        TextCol.HeaderText = "Amortización"
        TextCol.Width = 115
        ts0.GridColumnStyles.Add(TextCol)

        TextCol = New DataGridTextBoxColumn()
        TextCol.MappingName = "INTERES"
        TextCol.HeaderText = "Interés"
        TextCol.Width = 115
        ts0.GridColumnStyles.Add(TextCol)

        TextCol = New DataGridTextBoxColumn()
        TextCol.MappingName = "CUOTA"
        TextCol.HeaderText = "Cuota"
        TextCol.Width = 115
        ts0.GridColumnStyles.Add(TextCol)

        ts0.SelectionBackColor = System.Drawing.Color.SteelBlue
        ts0.HeaderFont = New System.Drawing.Font("Microsoft Sans Serif", 8, System.Drawing.FontStyle.Bold)

        ' Clearing before adding leaves exactly one style in the grid, even when this method is
        ' called again.
        dgDetalle.ReadOnly = True
        dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(ts0)
    End Sub
    ''' <summary>
    ''' Copies the detail rows of the current comprobante into a fresh dtDetalle, formatting each
    ''' amount through a currency box, and binds the result to dgDetalle.
    ''' </summary>
    Private Sub CargarDetalle()
        Dim Index As Integer

        Dim dataTable As New DataTable()

        ' The key comes from TextBox2.Tag as numeric text through Val.
        dataTable = sentCobro.DsRecorrerDetalle(Val(TextBox2.Tag))

        ' Empties the old table, which must therefore already exist; MakeTableDetalle then swaps
        ' in a new one.
        dtDetalle.Rows.Clear()
        MakeTableDetalle()
        Try

            For Index = 0 To dataTable.Rows.Count - 1
                ' i ends up as the 1-based position of the row about to be added. For example,
                ' with 0 rows present it is 1, and the new row lands at index 0 = i - 1.
                i = dtDetalle.Rows.Count + 1
                newRow1 = dtDetalle.NewRow()

                ' TxtMoneda13 to TxtMoneda16 act as scratch formatters: each amount is put in,
                ' passed through TextoSQL, and the resulting Text is what gets stored. A DBNull
                ' amount cannot convert to String, so it raises an exception that ends the loop.
                TxtMoneda13.Text = dataTable.Rows(Index).Item("AMORTIZACION")
                TxtMoneda13.TextoSQL(TxtMoneda13.Text)
                TxtMoneda14.Text = dataTable.Rows(Index).Item("INTERES")
                TxtMoneda14.TextoSQL(TxtMoneda14.Text)
                TxtMoneda15.Text = dataTable.Rows(Index).Item("CUOTA")
                TxtMoneda15.TextoSQL(TxtMoneda15.Text)
                TxtMoneda16.Text = dataTable.Rows(Index).Item("DESCUENTO")
                TxtMoneda16.TextoSQL(TxtMoneda16.Text)

                ' The row is added with only LIN set, and its other columns are filled afterwards
                ' through Rows(i - 1), which is that same row.
                newRow1("LIN") = i
                dtDetalle.Rows.Add(newRow1)

                dtDetalle.Rows(i - 1).Item("CODPRESTAMO") = dataTable.Rows(Index).Item("CODPRESTAMO")
                dtDetalle.Rows(i - 1).Item("NUMPRESTAMO") = dataTable.Rows(Index).Item("NUMPRESTAMO")
                dtDetalle.Rows(i - 1).Item("NUMCUOTA") = dataTable.Rows(Index).Item("NUMCUOTA")
                dtDetalle.Rows(i - 1).Item("AMORTIZACION") = TxtMoneda13.Text
                dtDetalle.Rows(i - 1).Item("INTERES") = TxtMoneda14.Text
                dtDetalle.Rows(i - 1).Item("CUOTA") = TxtMoneda15.Text
                dtDetalle.Rows(i - 1).Item("DESCUENTO") = TxtMoneda16.Text
                dtDetalle.Rows(i - 1).Item("VENCIMIENTO") = dataTable.Rows(Index).Item("VENCIMIENTO")
                dtDetalle.Rows(i - 1).Item("ORDENCOMPRANRO") = dataTable.Rows(Index).Item("ORDENCOMPRANRO")
                dtDetalle.Rows(i - 1).Item("NUMSOCIO") = dataTable.Rows(Index).Item("NUMSOCIO")
                dtDetalle.Rows(i - 1).Item("SOCIO") = dataTable.Rows(Index).Item("SOCIO")

            Next
            ' Reached only when the loop finishes. After an exception the grid keeps its previous
            ' DataSource, while dtDetalle already holds the partial new table.
            dgDetalle.DataSource = dtDetalle

            TxtMoneda13.Text = "" 'limpia
            ' Overwrites the NUMCUOTA bound earlier, so TxtMoneda18 and TxtMoneda20 end up holding
            ' the lowest and highest instalment number of the detail.
            If dataTable.Rows.Count = 0 Then Exit Try
            ' Compares numerically through Val and CInt, so instalments 8, 9 and 10 give 8 here
            ' and 10 below, where a text comparison would pick 9 as the maximum.
            TxtMoneda18.Text = dataTable.Rows.Cast(Of DataRow).Min(Function(r) CInt(Val(r("NUMCUOTA"))))
            TxtMoneda18.TextoSQL(TxtMoneda18.Text)
            TxtMoneda20.Text = dataTable.Rows.Cast(Of DataRow).Max(Function(r) CInt(Val(r("NUMCUOTA"))))
            TxtMoneda20.TextoSQL(TxtMoneda20.Text)
        Catch ex As Exception
            ' Any failure in the loop or the range step is only shown to the user, so the caller
            ' continues with whatever was loaded.
            MsgBox(ex.ToString)
        Finally
            ' Disposes the fetched detail table, which is no longer needed after its values have
            ' been copied into dtDetalle.
            dataTable.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Allows only characters found in StringCadena. Enter moves to TextBox2, and an asterisk opens
    ''' the comprobante-type lookup. Enter and asterisk only reach these branches when StringCadena
    ''' contains them.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' InStr returns 0 when the character is absent, and setting KeyAscii to 0 marks the key as
        ' rejected.
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TextBox2.Focus()
            If KeyAscii = 42 Then
                ' The lookup returns its choice through the shared Campo_clave_tablas,
                ' Campo_numero_tablas and Campo_descripcion_tablas variables rather than through a
                ' return value.
                Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
                ' A key of 0 means nothing was chosen, so the field keeps its previous code,
                ' number and description.
                If Campo_clave_tablas <> 0 Then
                    TextBox1.Tag = Campo_clave_tablas
                    TextBox1.Text = Campo_numero_tablas
                    Label4.Text = Campo_descripcion_tablas
                End If
                ' Clearing KeyAscii keeps the asterisk itself from being typed into the box.
                KeyAscii = 0
            End If
        End If
        ' Handled = True is what actually drops the character from the text box.
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            ' Enter moves from the comprobante number to the comprobante date.
            If KeyAscii = 13 Then Fecha1.Focus()
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TextBox7.Focus()
            If KeyAscii = 42 Then
                ' Lists non-deleted associations and adds RUC, ingress date and anniversary date
                ' as extra display columns.
                Buscar_Tabla("ASOCIACION", "DESCRIPCION", "CODASOCIACION", "NUMASOCIACION", "Buscar Asociaciones", "ELIMINADO = 0 AND CODEMPRESA = ", "", "", "RUC", "RUC", "CONVERT(VARCHAR(10),FECHAINGRESO,103)", "Fecha de Ingreso", "ISNULL(CONVERT(VARCHAR(10),FECHAANIVERSARIO,103),'')", "Fecha de Aniversario", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox3.Tag = Campo_clave_tablas
                    TextBox3.Text = Campo_numero_tablas
                    Label5.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then cmdGrabar.Focus()
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TxtMoneda4.Focus()
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TextBox1.Focus()
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TextBox8.Focus()
            If KeyAscii = 42 Then
                ' Socios are filtered by the association code in TextBox3.Tag, so the association
                ' has to be picked first.
                Buscar_Tabla("ASOCIACIONSOCIOS", "RTRIM(APELLIDO)+ ' ' + RTRIM(NOMBRE)", "CODSOCIO", "NUMSOCIO", "Buscar Socio", "CODASOCIACION = " & Val(TextBox3.Tag) & " AND ELIMINADO = 0 AND CODEMPRESA = ", "", "", "CONVERT(VARCHAR(10),FECHAINGRESO,103)", "Fecha de Ingreso", "CODIGO", "Nro de Socio", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox7.Tag = Campo_clave_tablas
                    TextBox7.Text = Campo_numero_tablas
                    ' The label gets the trimmed full name fetched again by code, rather than
                    ' Campo_descripcion_tablas.
                    Label18.Text = funcion.Descripcion_Tabla("RTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "ASOCIACIONSOCIOS", "CODSOCIO", Campo_clave_tablas, EmpCodigo)
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then Fecha2.Focus()
            If KeyAscii = 42 Then
                ' Offers only loans of the socio in TextBox7.Tag that still have SALDOCAPITAL
                ' above zero. The result writes code and number but no description label.
                Buscar_Tabla("ASOCIACIONPRESTAMOCAB P ", "CONVERT(VARCHAR(10), P.FECHAENTREGA, 103)", "P.CODPRESTAMO", "CONVERT(VARCHAR(25),P.NUMPRESTAMO)", "Buscar Préstamo", "SALDOCAPITAL > 0 /*AND SALDOINTERES > 0 AND ISNULL(DESCUENTO,0) = 0*/ AND CODSOCIO = " & Val(TextBox7.Tag) & " AND ELIMINADO = 0 AND CODEMPRESA = ", "", "", "CONVERT(VARCHAR(20),P.ORDENCOMPRANRO)", "Nro de Orden", "ISNULL(CONVERT(VARCHAR(10),ULTIMOPAGO,103),'')", "Ultimo Pago", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox8.Tag = Campo_clave_tablas
                    TextBox8.Text = Campo_numero_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            ' Enter chain for the amounts: TextBox5 goes to TxtMoneda4, then TxtMoneda1, then
            ' TxtMoneda18.
            If KeyAscii = 13 Then TxtMoneda18.Focus()
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TxtMoneda2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            ' A second chain runs from TxtMoneda2 through TxtMoneda3 and TxtMoneda5 to TxtMoneda6.
            If KeyAscii = 13 Then TxtMoneda3.Focus()
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TxtMoneda3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TxtMoneda5.Focus()
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TxtMoneda4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda4.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            ' The first exchange-rate box leads to the capital balance box.
            If KeyAscii = 13 Then TxtMoneda1.Focus()
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TxtMoneda5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda5.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            ' Ends the TxtMoneda2 chain at the total-balance box.
            If KeyAscii = 13 Then TxtMoneda6.Focus()
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

End Class
End Namespace
