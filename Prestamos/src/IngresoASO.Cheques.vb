' Keeps an in-memory table of cheques for an income entry, shows it in a read-only grid, edits it
' through an IngresoCheque dialog, and prints the entry's invoice or receipt. MakeTableCheque must
' run before the other cheque routines, because they address dtCheque columns by name, and
' MakeStyleCheque binds to the table through its name "dtCheque". CargarCheque and AgregarCheque
' both write rows through MakeDatasetCheque. MakeDatasetCheque updates the grid's selected row, or
' appends a new one if no row is selected. dtCheque, the grid's current row and the form fields i
' and newRow1 are shared state. For printing, cmdImprimir_Click reads the voucher codes, then the
' print routines resolve and cache a printer name and send a Crystal report to it.
Imports BD.Datos
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Printing
Imports CrystalDecisions.CrystalReports.Engine
Imports cmdNuevo.modNuevo

Imports System.Data.SqlClient
Imports Funcion.MdBuscador


Namespace Prestamos
Partial Public Class IngresoASO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds dtCheque from the rows returned for the entry key held in TextBox1.Tag, passing
    ''' each source row's index as its LINEACOBRO.
    ''' </summary>
    Private Sub CargarCheque()

        Dim dtAux As New DataTable

        dtAux = sentCajaIngresoASO.DsRecorrerCheque(Val(TextBox1.Tag))

        ' Clearing first keeps rows from piling up across loads, and it restarts the LIN count at
        ' 1 because MakeDatasetCheque numbers new rows from Rows.Count.
        dtCheque.Rows.Clear()

        Try
            For h As Integer = 0 To dtAux.Rows.Count - 1
                MakeDatasetCheque(h, dtAux.Rows(h)("CODBANCO"), dtAux.Rows(h)("DESBANCO"), dtAux.Rows(h)("NUMCHEQUE"), dtAux.Rows(h)("LIBRADOR"), dtAux.Rows(h)("VENCIMIENTO"), dtAux.Rows(h)("CODCHEQUE"), dtAux.Rows(h)("TESORERIA"))
            Next
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ' Runs on success and on a caught conversion error alike, so the temporary table is
            ' released either way.
            dtAux.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The table name must equal the MappingName set in MakeStyleCheque, or the grid falls back to
    ''' its default column layout.
    ''' </summary>
    Private Sub MakeTableCheque()
        dtCheque = New DataTable("dtCheque")
        dtCheque.Clear()

        ' LIN is a 1-based sequence number; EliminarCheque renumbers it so it stays contiguous
        ' after a removal.
        Dim dcLin As New DataColumn("LIN", GetType(System.Int64))
        Dim dcLiCo As New DataColumn("LINEACOBRO", GetType(System.Int64))
        Dim dcIBAN As New DataColumn("CODBANCO", GetType(System.Int64))
        Dim dcAUT As New DataColumn("BANCO", GetType(System.String))
        Dim dcImporte As New DataColumn("NUMCHEQUE", GetType(System.String))
        Dim dcLibrador As New DataColumn("LIBRADOR", GetType(System.String))
        Dim dcCH As New DataColumn("VENCIMIENTO", GetType(System.String))
        Dim dcCod As New DataColumn("CODCHEQUE", GetType(System.Int64))
        Dim dcCodT As New DataColumn("TESORERIA", GetType(System.Int64))

        dtCheque.Columns.Add(dcLin)
        dtCheque.Columns.Add(dcLiCo)
        dtCheque.Columns.Add(dcIBAN)
        dtCheque.Columns.Add(dcAUT)
        dtCheque.Columns.Add(dcImporte)
        dtCheque.Columns.Add(dcLibrador)
        dtCheque.Columns.Add(dcCH)
        dtCheque.Columns.Add(dcCod)
        dtCheque.Columns.Add(dcCodT)

    End Sub
    ''' <summary>
    ''' Updates or inserts one row. It updates only when the grid has a current row and that row is
    ''' selected. The row is written at the same index in dtCheque, which relies on grid order
    ''' matching table order (sorting is disabled in MakeStyleCheque). An update leaves LIN and
    ''' LINEACOBRO as they were, so linea is used only on insert.
    ''' </summary>
    Private Sub MakeDatasetCheque(ByVal linea As Integer, ByVal codBanco As Int64, ByVal banco As String, ByVal numCheque As String, ByVal librador As String, ByVal vencimiento As String, ByVal codCheque As Int64, ByVal Tesoreria As Int64)
        Dim Upd As Integer
        If (dgCheque.CurrentRowIndex < 0) Then
            Upd = 0
        Else
            If dgCheque.IsSelected(dgCheque.CurrentRowIndex) <> True Then
                Upd = 0
            Else
                Upd = 1
            End If
        End If
        If Upd > 0 Then
            'update
            dtCheque.Rows.Item(dgCheque.CurrentRowIndex).Item("CODBANCO") = codBanco
            dtCheque.Rows.Item(dgCheque.CurrentRowIndex).Item("BANCO") = banco
            dtCheque.Rows.Item(dgCheque.CurrentRowIndex).Item("NUMCHEQUE") = numCheque
            dtCheque.Rows.Item(dgCheque.CurrentRowIndex).Item("LIBRADOR") = librador
            dtCheque.Rows.Item(dgCheque.CurrentRowIndex).Item("VENCIMIENTO") = vencimiento
            dtCheque.Rows.Item(dgCheque.CurrentRowIndex).Item("CODCHEQUE") = codCheque
            dtCheque.Rows.Item(dgCheque.CurrentRowIndex).Item("TESORERIA") = Tesoreria

        Else
            'insert
            i = dtCheque.Rows.Count + 1
            ' i is set to Count + 1 before the add, so the new row sits at index i - 1. For
            ' example, with 2 rows, i = 3, LIN = 3 and the row is written at index 2.
            newRow1 = dtCheque.NewRow()
            newRow1("LIN") = i
            dtCheque.Rows.Add(newRow1)
            dtCheque.Rows.Item(i - 1).Item("LINEACOBRO") = linea
            dtCheque.Rows.Item(i - 1).Item("CODBANCO") = codBanco
            dtCheque.Rows.Item(i - 1).Item("BANCO") = banco
            dtCheque.Rows.Item(i - 1).Item("NUMCHEQUE") = numCheque
            dtCheque.Rows.Item(i - 1).Item("LIBRADOR") = librador
            dtCheque.Rows.Item(i - 1).Item("VENCIMIENTO") = vencimiento
            dtCheque.Rows.Item(i - 1).Item("CODCHEQUE") = codCheque
            dtCheque.Rows.Item(i - 1).Item("TESORERIA") = Tesoreria
        End If
    End Sub
    ''' <summary>
    ''' Only BANCO, NUMCHEQUE, LIBRADOR and VENCIMIENTO are shown; the code columns stay in the
    ''' table for later reads.
    ''' </summary>
    Private Sub MakeStyleCheque()
        Dim ts As New DataGridTableStyle
        ts.MappingName = "dtCheque"

        ts.AlternatingBackColor = Color.LightGray
        Dim TextStyleCol1 As DataGridTextBoxColumn

        ' Sorting is off so that CurrentRowIndex keeps addressing the same row in dtCheque that
        ' MakeDatasetCheque and CargarLineaCheque index directly.
        ts.AllowSorting = False
        ts.ReadOnly = True

        TextStyleCol1 = New DataGridTextBoxColumn()
        TextStyleCol1.MappingName = "BANCO"
        TextStyleCol1.HeaderText = "Banco"
        TextStyleCol1.Width = 150
        ts.GridColumnStyles.Add(TextStyleCol1)

        TextStyleCol1 = New DataGridTextBoxColumn()
        TextStyleCol1.MappingName = "NUMCHEQUE"
        TextStyleCol1.HeaderText = "Número"
        TextStyleCol1.Width = 150
        ts.GridColumnStyles.Add(TextStyleCol1)

        TextStyleCol1 = New DataGridTextBoxColumn()
        TextStyleCol1.MappingName = "LIBRADOR"
        TextStyleCol1.HeaderText = "Librador"
        ' The drawer column takes the remaining width. On a form 1000 wide it gets 340, next to
        ' the fixed 150 + 150 + 100 of the other columns.
        TextStyleCol1.Width = Me.Width - 660
        ts.GridColumnStyles.Add(TextStyleCol1)

        TextStyleCol1 = New DataGridTextBoxColumn()
        TextStyleCol1.MappingName = "VENCIMIENTO"
        TextStyleCol1.HeaderText = "Vencimiento"
        TextStyleCol1.Width = 100
        ts.GridColumnStyles.Add(TextStyleCol1)

        ts.SelectionBackColor = Color.PaleGreen
        ts.BackColor = TopLeftColor.Color
        ts.HeaderBackColor = BottomRightColor.Color
        ts.SelectionForeColor = Color.Black
        dgCheque.CaptionBackColor = BottomRightColor.Color
        dgCheque.ReadOnly = True

        ' Clearing before adding means a repeated call does not register a second style for the
        ' same mapping name.
        dgCheque.TableStyles.Clear()
        dgCheque.TableStyles.Add(ts)
    End Sub
    ''' <summary>
    ''' Chooses the LINEACOBRO value for the cheque from the dialog. If a dgFormaCobro row is
    ''' selected, linea is 0. Otherwise, a selected cheque row gives 1 (ignored, since
    ''' MakeDatasetCheque then updates that row). With no selection in either grid, it takes the
    ''' LINEACOBRO of dgFormaCobro's current row.
    ''' </summary>
    Private Sub AgregarCheque(ByVal cheque As IngresoCheque)
        Dim Upd As Integer
        If (dgFormaCobro.CurrentRowIndex < 0) Then
            Upd = 0
        Else
            If dgFormaCobro.IsSelected(dgFormaCobro.CurrentRowIndex) <> True Then
                Upd = 0
            Else
                Upd = 1
            End If
        End If

        Dim linea As Integer
        If Upd = 0 Then
            If (dgCheque.CurrentRowIndex < 0) Then
                Upd = 0
            Else
                If dgCheque.IsSelected(dgCheque.CurrentRowIndex) <> True Then
                    Upd = 0
                Else
                    Upd = 1
                End If
            End If
            If Upd = 0 Then
                ' Links the new cheque to the current payment line; EliminarCheque later matches
                ' on this same value.
                linea = dtFormaCobro.Rows(dgFormaCobro.CurrentRowIndex).Item("LINEACOBRO")
            Else
                linea = 1
            End If
        Else
            linea = 0
        End If

        ' Bank code and cheque code come from the dialog's Tag values through Val, so a
        ' non-numeric tag becomes 0. The due date is passed as the dialog's date string.
        MakeDatasetCheque(linea, Val(cheque.TextBox1.Tag), cheque.Label4.Text, cheque.TextBox2.Text, cheque.TextBox3.Text, cheque.Fecha1.FechaCadena, Val(cheque.TextBox2.Tag), cheque.Tesoreria)
    End Sub
    ''' <summary>
    ''' Preloads the dialog from the current cheque row. A row with a nonzero CODCHEQUE is not
    ''' loaded: its selection is removed and the dialog opens empty. So confirming that dialog
    ''' inserts a new row instead of changing that one.
    ''' </summary>
    Private Sub CargarLineaCheque(ByRef cheque As IngresoCheque)

        Dim upd As Integer = dgCheque.CurrentRowIndex
        If dtCheque.Rows(upd).Item("CODCHEQUE") <> 0 Then
            dgCheque.UnSelect(dgCheque.CurrentRowIndex)
            Exit Sub
        End If
        'cargar data del grid item seleccionado
        cheque.TextBox1.Tag = dtCheque.Rows(upd).Item("CODBANCO")
        ' The visible bank text is fetched through funcion.Descripcion_Tabla, whose arguments name
        ' NUMBANCO, BANCO and CODBANCO, within company EmpCodigo.
        cheque.TextBox1.Text = funcion.Descripcion_Tabla("NUMBANCO", "BANCO", "CODBANCO", cheque.TextBox1.Tag, EmpCodigo)
        cheque.Label4.Text = dtCheque.Rows(upd).Item("BANCO")
        cheque.TextBox2.Text = dtCheque.Rows(upd).Item("NUMCHEQUE")
        cheque.TextBox3.Text = dtCheque.Rows(upd).Item("LIBRADOR")
        cheque.Fecha1.Text = dtCheque.Rows(upd).Item("VENCIMIENTO")
        ' Puts the dialog in edit mode and hands it the same table object and the row index it
        ' came from.
        cheque.modificar = 1
        cheque.dt = dtCheque
        cheque.linea = upd

    End Sub
    ''' <summary>
    ''' Removes the first row whose LINEACOBRO equals linea, then renumbers LIN 1..n. For example,
    ''' LIN values 1,2,3 with the second removed become 1,2.
    ''' </summary>
    Private Sub EliminarCheque(ByVal linea As Integer)
        Dim i As Integer
        Try
            For i = 0 To dtCheque.Rows.Count - 1
                If dtCheque.Rows(i).Item("LINEACOBRO") = linea Then
                    dtCheque.Rows(i).Delete()
                    Exit For
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.ToString())
        End Try

        For i = 0 To dtCheque.Rows.Count - 1
            ' "Lin" resolves to the LIN column because DataTable column lookup ignores case when
            ' the name is unambiguous.
            dtCheque.Rows(i).Item("Lin") = i + 1
        Next

    End Sub

    ''' <summary>
    ''' Opens the cheque dialog for the clicked row, but only while cmdGrabar is enabled; otherwise
    ''' focus just moves to cmdNuevo.
    ''' </summary>
    Private Sub dgCheque_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgCheque.MouseUp
        If cmdGrabar.Enabled = False Then
            Me.cmdNuevo.Focus()
            Exit Sub
        End If
        Try
            ' Selecting the current row makes IsSelected true, so an OK from the dialog updates
            ' this row instead of appending one.
            dgCheque.Select(dgCheque.CurrentRowIndex)
            Dim cheque As New IngresoCheque
            CargarLineaCheque(cheque)

            If cheque.ShowDialog = Windows.Forms.DialogResult.OK Then
                AgregarCheque(cheque)
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ' Runs after OK, Cancel or an error alike, restoring Panel1 as the only visible panel
            ' and refreshing the grids.
            Panel1.Visible = True
            Panel0.Visible = False
            Panel2.Visible = False
            Panel3.Visible = False
            Panel4.Visible = False
            Panel5.Visible = False
            Panel6.Visible = False
            MostrarDataGrid()
            Me.TextBox6.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Selecting all text on focus lets the next keystroke replace the whole value.
    ''' </summary>
    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        TextBox1.SelectionStart = 0
        TextBox1.SelectionLength = TextBox1.Text.Length
    End Sub

    ''' <summary>
    ''' TextBox2 and the TextBox9/TextBox10 pair exclude each other: text in one side clears and
    ''' locks the other. Clearing the other side raises that side's handler, which, with that side
    ''' now empty, only leaves this box editable. While cmdGrabar is disabled, nothing is changed.
    ''' </summary>
    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        If cmdGrabar.Enabled = False Then
            Exit Sub
        End If
        If TextBox2.Text <> "" Then
            TextBox9.Text = ""
            TextBox10.Text = ""
            TextBox9.ReadOnly = True
            TextBox10.ReadOnly = True
        Else
            TextBox9.ReadOnly = False
            TextBox10.ReadOnly = False
        End If

    End Sub
    ''' <summary>
    ''' Mirror of TextBox2_TextChanged: text in either TextBox9 or TextBox10 empties and locks
    ''' TextBox2, and both empty unlock it again.
    ''' </summary>
    Private Sub TextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.TextChanged, TextBox10.TextChanged
        If cmdGrabar.Enabled = False Then
            Exit Sub
        End If
        If TextBox9.Text <> "" Or TextBox10.Text <> "" Then
            TextBox2.Text = ""
            TextBox2.ReadOnly = True
        Else
            TextBox2.ReadOnly = False
        End If
    End Sub
    ''' <summary>
    ''' The printer name is cached in nomImpresora and looked up only while it is empty. The
    ''' lookup's key argument carries the branch and invoice voucher conditions ahead of IP, with
    ''' IpMaquina as the value. Any lookup error is swallowed, so a failure ends in the "no printer"
    ''' message.
    ''' </summary>
    Private Sub ImprimirComprobante()
        If nomImpresora = "" Then
            Try
                nomImpresora = funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & SucCodigo & " AND CODCOMPROBANTE = " & comprobanteFactura & " AND IP", IpMaquina, EmpCodigo)
            Catch

            End Try
        End If
        If nomImpresora = "" Then
            Mensaje("No ha seleccionado una impresora", Nothing)
        Else
            Impfactura(nomImpresora)
        End If
    End Sub
    ''' <summary>
    ''' Same as ImprimirComprobante, but with its own cache and the receipt voucher code, so
    ''' invoices and receipts can go to different printers.
    ''' </summary>
    Private Sub ImprimirRecibo()
        If nomImpresoraRecibo = "" Then
            Try
                nomImpresoraRecibo = funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & SucCodigo & " AND CODCOMPROBANTE = " & comprobanteRecibo & " AND IP", IpMaquina, EmpCodigo)
            Catch

            End Try
        End If
        If nomImpresoraRecibo = "" Then
            Mensaje("No ha seleccionado una impresora", Nothing)
        Else
            ImpRecibo(nomImpresoraRecibo)
        End If
    End Sub
    ''' <summary>
    ''' Strips a trailing "bin" folder from the application path before adding the schema file name.
    ''' For example, "C:\App\bin" becomes "C:\App" and then "C:\App\DsBalance.xsd". The Try has no
    ''' Catch, so a path shorter than three characters raises to the caller.
    ''' </summary>
    Sub Impfactura(ByVal nomImpresora As String)
        Dim s As Funcion.Sistema = New Funcion.Sistema
        Dim MiInforme As TalnoTec.Informes = New TalnoTec.Informes
        Dim appPath As String = s.AppPath(False)
        Dim lastThree As String
        Try
            lastThree = appPath.Substring(appPath.Length - 3, 3)
            If lastThree = "bin" Then
                appPath = appPath.Substring(0, appPath.Length - 4)
            End If
        Finally

        End Try

        reporte = New Reportes.impFacturaCaja
        appPath = appPath + "\DsBalance.xsd"

        ' CLng(TextBox1.Text) reads the CODINGRESO that cmdImprimir_Click put into TextBox1. It
        ' prints one uncollated copy, and a page range of 0 to 0 prints all pages.
        reporte.SetDataSource(MiInforme.impFacturaCajaIngresoASO(appPath, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, CLng(TextBox1.Text), canDecimales))
        reporte.PrintOptions.PrinterName = nomImpresora
        reporte.PrintToPrinter(1, False, 0, 0)
    End Sub
    ''' <summary>
    ''' Same steps as Impfactura, but it builds the receipt report from impReciboASO and reuses the
    ''' shared reporte field.
    ''' </summary>
    Sub ImpRecibo(ByVal nomImpresoraRecibo As String)
        Dim s As Funcion.Sistema = New Funcion.Sistema
        Dim MiInforme As TalnoTec.Informes = New TalnoTec.Informes
        Dim appPath As String = s.AppPath(False)
        Dim lastThree As String
        Try
            lastThree = appPath.Substring(appPath.Length - 3, 3)
            If lastThree = "bin" Then
                appPath = appPath.Substring(0, appPath.Length - 4)
            End If
        Finally

        End Try

        reporte = New Reportes.impReciboCaja
        appPath = appPath + "\DsBalance.xsd"

        reporte.SetDataSource(MiInforme.impReciboASO(appPath, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, CLng(TextBox1.Text), canDecimales))
        reporte.PrintOptions.PrinterName = nomImpresoraRecibo
        reporte.PrintToPrinter(1, False, 0, 0)
    End Sub
    ''' <summary>
    ''' Both voucher codes are read fresh from PRESTAMOCONFIGURACION on each click, with ISNULL
    ''' turning an unset value into "0". Both must be set even though only one is printed. The
    ''' document is picked by matching TextBox8.Tag; if it matches neither code, the question shows
    ''' empty and nothing prints.
    ''' </summary>
    Private Sub cmdImprimir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdImprimir.Click
        comprobanteFactura = funcion.Descripcion_Tabla("ISNULL(COMPROBANTEFACTURA, 0)", "PRESTAMOCONFIGURACION", "CODEMPRESA", EmpCodigo, EmpCodigo)
        comprobanteRecibo = funcion.Descripcion_Tabla("ISNULL(COMPROBANTERECIBO, 0)", "PRESTAMOCONFIGURACION", "CODEMPRESA", EmpCodigo, EmpCodigo)

        If comprobanteFactura = "0" Then
            Mensaje("Debe definir un Comprobante para Factura", WinPopup1)
            Exit Sub
        End If

        If comprobanteRecibo = "0" Then
            Mensaje("Debe definir un Comprobante para Recibo", WinPopup1)
            Exit Sub
        End If

        Dim mensajeCom As String = ""
        If TextBox8.Tag = comprobanteFactura Then
            mensajeCom = "¿Desea imprimir la Factura?"
        ElseIf TextBox8.Tag = comprobanteRecibo Then
            mensajeCom = "¿Desea imprimir el Recibo?"
        End If

        If Val(dtDetalle.Rows.Count) > 0 Then
            ' 36 is Yes/No buttons with the question icon, and 6 is the Yes result.
            If MsgBox(mensajeCom, 36, "Ingreso") = 6 Then 'boton sí
                Dim dato As String
                dato = TextBox1.Text

                ' The typed entry number is replaced by its CODINGRESO, and only if a sale exists
                ' for it. An empty result prints nothing. The later CLng(TextBox1.Text) in the
                ' print routines reads this code, and the typed number is put back afterwards.
                TextBox1.Text = funcion.ExecuteScalar("SELECT  RTRIM(V.CODINGRESO) AS DESCRIPCION FROM PRESTAMOVENTAS V " _
                                                      & " INNER JOIN PRESTAMOCAJAINGRESOCAB PC ON V.CODINGRESO = PC.CODINGRESO " _
                                                      & " WHERE RTRIM(NUMINGRESO) = '" & dato.Trim.Replace("'", "''") & "' AND PC.CODINGRESO = " & TextBox1.Tag & " AND V.CODEMPRESA = " & EmpCodigo)

                If TextBox1.Text.Trim <> "" Then
                    If TextBox8.Tag = comprobanteFactura Then
                        ImprimirComprobante()
                    ElseIf TextBox8.Tag = comprobanteRecibo Then
                        ImprimirRecibo()
                    End If
                End If
                ' The typed number is restored whether or not anything was printed.
                TextBox1.Text = dato
            End If
        End If
    End Sub


    Private Sub TextBox4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged

    End Sub

    Private Sub TextBox8_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.TextChanged

    End Sub

    Private Sub TxtMoneda10_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda10.TextChanged

    End Sub

    Private Sub TxtMoneda5_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda5.TextChanged

    End Sub

    Private Sub TextBox11_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox11.TextChanged

    End Sub

    Private Sub Label7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label7.Click

    End Sub



    ''' <summary>
    ''' Sums the Saldo of the first N rows of dtImporte_cuota, where N is the number in TextBox11,
    ''' counting null as 0, and writes the total to both amount boxes. For example, N = 2 with
    ''' saldos 100 and null gives 100. An empty box becomes "0" and gives a total of 0.
    ''' </summary>
    Private Sub TextBox11_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox11.Validated

        If TextBox11.Text = "" Then TextBox11.Text = "0"

        'calcular suma de los Saldos

        Try
            Dim suma As Decimal

            If dtImporte_cuota.Rows.Count >= 0 Then
                For i As Integer = 0 To CInt(TextBox11.Text) - 1
                    suma += CDec(IIf((IsDBNull(dtImporte_cuota.Rows(i).Item("Saldo"))), 0, dtImporte_cuota.Rows(i).Item("Saldo")))
                Next
                TxtMoneda10.TextoSQL(suma)
                TxtMoneda5.TextoSQL(suma)
            End If
        Catch exx As Exception

            ' A count larger than the row count, or non-numeric text, ends up here, and the amount
            ' boxes keep their previous values.
            Mensaje("Este Aporte no existe!!", WinPopup1)
        End Try

    End Sub

    ''' <summary>
    ''' Discards any key not found in StringCadena; InStr returns 0 when it is missing, which equals
    ''' False. Enter moves focus to TxtMoneda5 if StringCadena contains it.
    ''' </summary>
    Private Sub TextBox11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox11.KeyPress
        Dim CarASCII As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(CarASCII)) = False Then
            CarASCII = 0
        Else
            If CarASCII = 13 Then
                TxtMoneda5.Focus()

            End If
        End If
        If CarASCII = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub Fecha1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.TextChanged

    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub TextBox7_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.TextChanged

    End Sub

    Private Sub Label26_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label26.Click

    End Sub


    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub Panel0_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel0.Paint

    End Sub

    Private Sub Label17_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label17.Click

    End Sub


    Private Sub TxtMoneda1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda1.TextChanged

    End Sub

    Private Sub Label39_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label39.Click

    End Sub

    Private Sub TextBox12_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox12.TextChanged

    End Sub


    ''' <summary>
    ''' Looks up the order in TextBox12 for the client key held in TextBox2.Tag; an empty box skips
    ''' the lookup.
    ''' </summary>
    Private Sub TextBox12_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox12.Validated
        If TextBox12.Text <> "" Then
            DatosOrdenUtilizada(CLng(TextBox12.Text), TextBox2.Tag)
        End If
    End Sub

    ''' <summary>
    ''' Accepts digits, Backspace (8), Enter (13) and "*". Enter moves focus to TxtMoneda13 and
    ''' still passes through. "*" opens a search over the client's undeleted orders with an open
    ''' instalment balance, and is itself never typed into the box.
    ''' </summary>
    Private Sub TextBox12_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox12.KeyPress
        Dim CarASCII As Short = Asc(e.KeyChar)
        Dim Cadena As String = "0123456789" & Chr(8) & Chr(13) & "*"

        If InStr(Cadena, Chr(CarASCII)) = False Then
            CarASCII = 0
        Else
            If CarASCII = 13 Then
                TxtMoneda13.Focus()
            End If

            If CarASCII = 42 Then
                Dim codCliente As String = TextBox2.Tag

                Buscar_Tabla("ORDENUTILIZADA PS INNER JOIN PRESTAMOCLIENTE CL ON PS.CODCLIENTE = CL.CODCLIENTE INNER JOIN ORDENUTILIZADADET O ON PS.NROORDEN = O.NROORDEN INNER JOIN PROVEEDOR P ON PS.CODPROVEEDOR = P.CODPROVEEDOR", "(CAST(PS.NROORDEN AS varchar) + ' CUOTA Nº ' + CASt(O.CUOTA AS varchar))", "O.CUOTA", "PS.NROORDEN", "Buscar Ordenes de Compra", "PS.CODCLIENTE = " & codCliente & " AND O.SALDOCUOTA > 0 AND PS.ELIMINADO = 0 AND PS.CODEMPRESA = ", "", "", " P.APELLIDO", "CASA COMERCIAL", "", "", "", "", "", "", "")
                ' A result of 0 means nothing was chosen. Otherwise, the key goes to both the Tag
                ' and CUOTA, and the order number is shown as text.
                If Campo_clave_tablas <> 0 Then
                    Me.TextBox12.Tag = Campo_clave_tablas
                    Me.TextBox12.Text = Campo_numero_tablas
                    Me.CUOTA = Campo_clave_tablas
                End If
                CarASCII = 0
            End If
        End If
        If CarASCII = 0 Then
            e.Handled = True
        End If
    End Sub


End Class
End Namespace
