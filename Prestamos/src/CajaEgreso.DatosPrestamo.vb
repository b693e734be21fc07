' Loads a chosen loan's header data into labels and amount boxes, keeps the net amount box
' (TxtMoneda3) at capital minus administrative expenses, and keeps an in-memory cheque table shown
' in a grid. DatosPrestamo pulls each field with a separate funcion.Descripcion_Tabla lookup,
' either from the association tables (tipo 0) or from the client loan tables. Datos calls it for
' association loans and then applies the expenses to TxtMoneda3. Cheques pass through
' MakeTableCheque, which must run first to create dtCheque, then MakeDatasetCheque to append a
' row, then MostrarDataGrid to style and bind the grid. Several handlers act only while cmdGrabar
' is enabled.
Imports System.Data.OleDb
Namespace Prestamos
Partial Public Class CajaEgreso
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' While saving is enabled, an emptied net amount is put back to "0", because CDec on empty
    ''' text throws and Datos converts this box with CDec.
    ''' </summary>
    Private Sub TxtMoneda3_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda3.Validated
        If cmdGrabar.Enabled = True Then
            If TxtMoneda3.Text.Trim = "" Then
                TxtMoneda3.Text = "0"
            End If

        End If
    End Sub

    Private Sub TxtMoneda4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda4.Validated
        If cmdGrabar.Enabled = True Then
            Dim pindicador As String
            ' Reads the PIDENROPRESTAMO flag of the concept whose code is in TextBox2.Tag. Val
            ' returns 0 for empty or non-numeric text, so any flag other than 1 forces the
            ' expenses to zero.
            pindicador = funcion.Descripcion_Tabla("PIDENROPRESTAMO", "PRESTAMOCAJACONCEPTO", "CODCONCEPTO", Val(TextBox2.Tag), EmpCodigo)
            If Val(pindicador) = 1 Then
                Dim aux As Decimal
                ' An empty capital box counts as 0, so with no loan loaded any positive expense is
                ' rejected below.
                If TxtMoneda5.Text = "" Then
                    aux = 0
                Else
                    aux = CDec(TxtMoneda5.Text)
                End If
                If TxtMoneda4.Text = "" Then
                    TxtMoneda4.TextoSQL("0")
                    TxtMoneda3.Text = TxtMoneda5.Text
                Else
                    ' Expenses may not exceed capital. For example, capital 1000 and expenses 1200
                    ' show the message, reset the net amount to the capital, zero the expenses and
                    ' return focus so the user can re-enter them.
                    If CDec(TxtMoneda4.Text) > aux Then
                        Mensaje("El importe de los gastos administrativos no puede ser mayor al Capital", WinPopup1)
                        TxtMoneda3.Text = TxtMoneda5.Text
                        TxtMoneda4.TextoSQL("0")
                        TxtMoneda4.Focus()
                        Exit Sub
                    End If

                    ' Net equals capital minus expenses. For example, 1000 - 150 gives 850, which
                    ' is then passed through TextoSQL.
                    TxtMoneda3.Text = aux - CDec(TxtMoneda4.Text)
                    TxtMoneda3.TextoSQL(TxtMoneda3.Text)
                End If
            Else
                TxtMoneda4.TextoSQL("0")
            End If


        End If
    End Sub

    ''' <summary>
    ''' Fills the loan summary for CodPrestamo and returns at once when it is 0, leaving the labels
    ''' untouched. tipo 0 reads ASOCIACIONPRESTAMOCAB and ASOCIACIONSOCIOS, and any other tipo reads
    ''' PRESTAMOCABECERA, PRESTAMOCLIENTE and PRESTAMOSOLICITUD. Every lookup here filters on
    ''' ELIMINADO = 0.
    ''' </summary>
    Private Sub DatosPrestamo(ByVal CodPrestamo As Long, ByVal tipo As Byte)
        If CodPrestamo = 0 Then
            Exit Sub
        End If
        ' These TxtMoneda instances are never placed on the form. They only carry each looked-up
        ' value through Text and TextoSQL before it is copied into a label.
        Dim xCapital As New TxtMoneda.TxtMoneda
        Dim xIntereses As New TxtMoneda.TxtMoneda
        Dim xSeguro As New TxtMoneda.TxtMoneda
        Dim intcodsolicitud As String
        xCapital.TxtMonedaDecimales = canDecimales
        xIntereses.TxtMonedaDecimales = canDecimales
        Label24.Visible = True
        Label25.Visible = True
        Label28.Visible = True
        Label26.Visible = True
        Label30.Visible = True
        Label45.Visible = True
        Label47.Visible = True
        Label49.Visible = True
        Label21.Visible = True
        Label22.Visible = True
        Label23.Visible = True
        Label27.Visible = True
        Label29.Visible = True
        Label41.Visible = True
        Label42.Visible = True
        Label43.Visible = True
        Label44.Visible = True
        Label48.Visible = True
        Label46.Visible = True

        ' Printing is enabled only for tipo 1. Any other non-zero tipo still takes the client-loan
        ' branch but with printing off.
        cmdImprimir.Enabled = tipo = 1
        If tipo = 0 Then
            ' The member code is kept in the Tag and used as the key for the name lookup. Val
            ' turns an empty result into 0.
            Label24.Tag = funcion.Descripcion_Tabla("CODSOCIO", "ASOCIACIONPRESTAMOCAB", " ELIMINADO  = 0 AND CODPRESTAMO", CodPrestamo, EmpCodigo)
            Label24.Text = funcion.Descripcion_Tabla("ISNULL(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE),'')", "ASOCIACIONSOCIOS", " ELIMINADO = 0 AND CODSOCIO", Val(Label24.Tag), EmpCodigo)

            xCapital.Text = funcion.Descripcion_Tabla("CAPITAL", "ASOCIACIONPRESTAMOCAB", "ELIMINADO = 0  AND CODPRESTAMO", CodPrestamo, EmpCodigo)
            ' TxtMoneda5 receives the capital, which TxtMoneda4_Validated uses as the upper bound
            ' for expenses.
            TxtMoneda5.Text = xCapital.Text
            xCapital.TextoSQL(xCapital.Text)
            TxtMoneda5.TextoSQL(TxtMoneda5.Text)
            Label25.Text = xCapital.Text
            xIntereses.Text = funcion.Descripcion_Tabla("INTERES", "ASOCIACIONPRESTAMOCAB", "ELIMINADO = 0  AND CODPRESTAMO", CodPrestamo, EmpCodigo)
            xIntereses.TextoSQL(xIntereses.Text)
            Label26.Text = xIntereses.Text

            xSeguro.Text = funcion.Descripcion_Tabla("SEGURO", "ASOCIACIONPRESTAMOCAB", "ELIMINADO = 0  AND CODPRESTAMO", CodPrestamo, EmpCodigo)
            xSeguro.TextoSQL(xSeguro.Text)
            Label45.Text = xSeguro.Text
            Label27.Text = "Plazo"

            Label28.Text = funcion.Descripcion_Tabla("PLAZO", "ASOCIACIONPRESTAMOCAB", "ELIMINADO = 0  AND CODPRESTAMO", CodPrestamo, EmpCodigo)
            ' CONVERT style 103 formats the first due date as dd/mm/yyyy, and ISNULL yields an
            ' empty string when the loan has none.
            Label30.Text = funcion.Descripcion_Tabla("ISNULL(CONVERT(VARCHAR(10),PRIMERVENCIMIENTO,103),'')", "ASOCIACIONPRESTAMOCAB", "ELIMINADO = 0  AND CODPRESTAMO", CodPrestamo, EmpCodigo)
            ' Interest and insurance are each divided by 11 and rounded to a whole number with
            ' Math.Round, which rounds midpoints to even. For example, interest 1100 shows 100.
            ' CType throws if the lookup returned non-numeric text.
            Label49.Text = Math.Round(CType(xIntereses.Text, Double) / 11)
            Label47.Text = Math.Round(CType(xSeguro.Text, Double) / 11)
            Label42.Visible = False
            Label43.Visible = False


        Else
            Label24.Tag = funcion.Descripcion_Tabla("CODCLIENTE", "PRESTAMOCABECERA", " ELIMINADO  = 0 AND CODPRESTAMO", CodPrestamo, EmpCodigo)
            Label24.Text = funcion.Descripcion_Tabla("ISNULL(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE),'')", "PRESTAMOCLIENTE", " ELIMINADO = 0 AND CODCLIENTE", Val(Label24.Tag), EmpCodigo)

            xCapital.Text = funcion.Descripcion_Tabla("CAPITAL", "PRESTAMOCABECERA", "ELIMINADO = 0  AND CODPRESTAMO", CodPrestamo, EmpCodigo)
            TxtMoneda5.Text = xCapital.Text
            xCapital.TextoSQL(xCapital.Text)
            TxtMoneda5.TextoSQL(TxtMoneda5.Text)
            Label25.Text = xCapital.Text
            xIntereses.Text = funcion.Descripcion_Tabla("INTERES", "PRESTAMOCABECERA", "ELIMINADO = 0  AND CODPRESTAMO", CodPrestamo, EmpCodigo)
            xIntereses.TextoSQL(xIntereses.Text)
            Label26.Text = xIntereses.Text
            xSeguro.Text = funcion.Descripcion_Tabla("SEGURO", "PRESTAMOCABECERA", "ELIMINADO = 0  AND CODPRESTAMO", CodPrestamo, EmpCodigo)
            xSeguro.TextoSQL(xSeguro.Text)
            Label45.Text = xSeguro.Text
            Label27.Text = "Plazo p/ Vencimiento"

            Label28.Text = funcion.Descripcion_Tabla("PLAZO", "PRESTAMOCABECERA", "ELIMINADO = 0  AND CODPRESTAMO", CodPrestamo, EmpCodigo)
            ' The request code links the loan to PRESTAMOSOLICITUD, which supplies the term unit
            ' and the number of instalments below.
            intcodsolicitud = funcion.Descripcion_Tabla("CODSOLICITUD", "PRESTAMOCABECERA", "ELIMINADO = 0  AND CODPRESTAMO", CodPrestamo, EmpCodigo)
            Label41.Tag = funcion.Descripcion_Tabla("TIPOPLAZO", "PRESTAMOSOLICITUD", "ELIMINADO = 0  AND CODSOLICITUD", intcodsolicitud, EmpCodigo)
            Label49.Text = Math.Round(CType(xIntereses.Text, Double) / 11)
            Label47.Text = Math.Round(CType(xSeguro.Text, Double) / 11)

            ' A term type of "D" is shown as days, and every other value as months.
            If Label41.Tag = "D" Then
                Label41.Text = "Días"
            Else
                Label41.Text = "Mes/es"
            End If
            Label42.Visible = True
            Label43.Visible = True
            Label43.Text = funcion.Descripcion_Tabla("CUOTAS", "PRESTAMOSOLICITUD", "ELIMINADO = 0  AND CODSOLICITUD", intcodsolicitud, EmpCodigo)
            Label30.Text = funcion.Descripcion_Tabla("ISNULL(CONVERT(VARCHAR(10),PRIMERVENCIMIENTO,103),'')", "PRESTAMOCABECERA", "ELIMINADO = 0 AND CODPRESTAMO", CodPrestamo, EmpCodigo)

            If cmdGrabar.Enabled = True Then
                ' Stored expenses have dots replaced by commas before CDec, which assumes the
                ' current culture uses a comma as the decimal separator. The net amount is then
                ' taken from the TxtMonedaBase values of capital and expenses.
                TxtMoneda4.TextoSQL(CDec(funcion.Descripcion_Tabla("GASTOSADMINISTRATIVOS", "PRESTAMOCABECERA", "ELIMINADO = 0 AND CODPRESTAMO", CodPrestamo, EmpCodigo).Replace(".", ",")))
                TxtMoneda3.TextoSQL(CDec(TxtMoneda5.TxtMonedaBase) - CDec(TxtMoneda4.TxtMonedaBase))
            End If

        End If

    End Sub
    ''' <summary>
    ''' Resets the loan fields. Net and expenses go to "0" so later CDec calls succeed, while
    ''' capital is left empty, which TxtMoneda4_Validated treats as 0.
    ''' </summary>
    Private Sub limpiarDatos()
        TextBox4.Text = ""
        TextBox4.Tag = 0
        TextBox6.Text = ""
        TextBox7.Text = ""
        Label9.Text = ""
        Label24.Text = ""
        Label25.Text = ""
        Label28.Text = ""
        Label26.Text = ""
        Label30.Text = ""
        Label45.Text = ""
        Label47.Text = ""
        Label49.Text = ""
        TxtMoneda2.Text = ""
        TxtMoneda3.Text = "0"
        TxtMoneda4.Text = "0"
        TxtMoneda5.Text = ""
    End Sub
    ''' <summary>
    ''' Loads the association loan whose code is in TextBox4.Tag, together with its currency. Unlike
    ''' DatosPrestamo, these lookups do not filter on ELIMINADO. The loan is then summarised with
    ''' tipo 0, and its expenses are applied to the net amount.
    ''' </summary>
    Private Sub Datos()
        'texbox5 moneda
        TxtMoneda3.Text = funcion.Descripcion_Tabla("CAPITAL", "ASOCIACIONPRESTAMOCAB", "CODPRESTAMO", Val(TextBox4.Tag), EmpCodigo)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TextBox5.Tag = funcion.Descripcion_Tabla("CODMONEDA", "ASOCIACIONPRESTAMOCAB", "CODPRESTAMO", Val(TextBox4.Tag), EmpCodigo)
        TextBox5.Text = funcion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", Val(TextBox5.Tag), EmpCodigo)
        Label11.Text = funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Val(TextBox5.Tag), EmpCodigo)
        DatosPrestamo(Val(TextBox4.Tag), 0)
        TextBox5.ReadOnly = True
        TxtMoneda1.ReadOnly = True
        TxtMoneda3.ReadOnly = True
        ' Expenses can be edited only when the save button caption is exactly "&Grabar", including
        ' the ampersand.
        If cmdGrabar.Text = "&Grabar" Then
            TxtMoneda4.ReadOnly = False
        Else
            TxtMoneda4.ReadOnly = True
        End If
        If TxtMoneda4.Text.Trim = "" Then
            TxtMoneda4.TextoSQL("0")
        End If
        ' Expenses are subtracted only when they are non-zero and do not exceed the net amount.
        ' For example, net 500 and expenses 600 reset the expenses to 0 and leave the net at 500.
        ' Because And evaluates both sides, both CDec calls always run.
        If CDec(TxtMoneda4.Text) <> 0 And CDec(TxtMoneda4.Text) <= CDec(TxtMoneda3.Text) Then
            TxtMoneda3.Text = CDec(TxtMoneda3.Text) - CDec(TxtMoneda4.Text)
            TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        Else
            TxtMoneda4.TextoSQL("0")
        End If

    End Sub

    ''' <summary>
    ''' On first entry with an empty box, the payment form defaults to the highest CODFORCOBRO with
    ''' PRIORIDAD = 1 for the company. The WHERE clause is passed appended to the table name.
    ''' </summary>
    Private Sub TextBox8_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.GotFocus
        If cmdGrabar.Enabled = True Then

            If TextBox8.Text = "" Then
                TextBox8.Tag = funcion.Maximo("CODFORCOBRO", "TIPOFORMACOBRO WHERE PRIORIDAD = 1 AND CODEMPRESA = " & EmpCodigo)
                TextBox8.Text = funcion.Descripcion_Tabla("NUMFORCOBRO", "TIPOFORMACOBRO", "CODFORCOBRO", Val(TextBox8.Tag), EmpCodigo)
                Label34.Text = funcion.Descripcion_Tabla("DESFORCOBRO", "TIPOFORMACOBRO", "CODFORCOBRO", Val(TextBox8.Tag), EmpCodigo)
            End If

        End If

    End Sub
    ''' <summary>
    ''' Each call creates a new table and drops any cheques already listed. Clear on the new table
    ''' has no effect. IMPORTE is a string column, so totales converts it with CDec.
    ''' </summary>
    Private Sub MakeTableCheque()
        dtCheque = New DataTable("dtCheque")

        dtCheque.Clear()
        Dim LIN As New DataColumn("LIN", GetType(System.Int64))
        Dim CODCHEQUE As New DataColumn("CODCHEQUE", GetType(System.Int64))
        Dim CODBANCO As New DataColumn("CODBANCO", GetType(System.Int64))
        Dim Banco As New DataColumn("BANCO", GetType(System.String))
        Dim NumCheque As New DataColumn("NUMCHEQUE", GetType(System.String))
        Dim Librador As New DataColumn("LIBRADOR", GetType(System.String))
        Dim vecimiento As New DataColumn("VENCIMIENTO", GetType(System.String))
        Dim importe As New DataColumn("IMPORTE", GetType(System.String))


        dtCheque.Columns.Add(LIN)
        dtCheque.Columns.Add(CODCHEQUE)
        dtCheque.Columns.Add(CODBANCO)
        dtCheque.Columns.Add(Banco)
        dtCheque.Columns.Add(NumCheque)
        dtCheque.Columns.Add(Librador)
        dtCheque.Columns.Add(vecimiento)
        dtCheque.Columns.Add(importe)

    End Sub
    ''' <summary>
    ''' Appends one cheque. LIN is the row count plus one, so rows are numbered from 1, and the row
    ''' is added empty and then filled through index i - 1, which relies on the new row being last.
    ''' i and newRow1 are class fields, and i is also the loop counter in totales.
    ''' </summary>
    Private Sub MakeDatasetCheque(ByVal CodCheque As Long, ByVal codBanco As Long, ByVal banco As String, ByVal numCheque As String, ByVal librador As String, ByVal vencimiento As String, ByVal importe As String)
        TxtMoneda6.Text = importe
        TxtMoneda6.TextoSQL(TxtMoneda6.Text)
        i = dtCheque.Rows.Count + 1
        newRow1 = dtCheque.NewRow
        newRow1("LIN") = i
        dtCheque.Rows.Add(newRow1)
        dtCheque.Rows.Item(i - 1).Item("CODCHEQUE") = CodCheque
        dtCheque.Rows.Item(i - 1).Item("CODBANCO") = codBanco
        dtCheque.Rows.Item(i - 1).Item("BANCO") = banco
        dtCheque.Rows.Item(i - 1).Item("NUMCHEQUE") = numCheque
        dtCheque.Rows.Item(i - 1).Item("LIBRADOR") = librador
        dtCheque.Rows.Item(i - 1).Item("VENCIMIENTO") = vencimiento
        ' While saving, the amount is stored as passed in. Otherwise the text left in TxtMoneda6
        ' after TextoSQL is stored.
        If cmdGrabar.Enabled = True Then
            dtCheque.Rows.Item(i - 1).Item("IMPORTE") = importe
        Else
            dtCheque.Rows.Item(i - 1).Item("IMPORTE") = TxtMoneda6.Text
        End If

        AgregarNuevoDetalle()
        MostrarDataGrid()
    End Sub
    ''' <summary>
    ''' The style only takes effect because its MappingName matches the DataTable name set in
    ''' MakeTableCheque. LIN, CODCHEQUE and CODBANCO get no column style and so are not displayed.
    ''' </summary>
    Private Sub MakeStyleCheque()
        Dim tableStyle As New DataGridTableStyle
        Dim columnstyle As DataGridTextBoxColumn
        tableStyle.MappingName = "dtCheque"
        'CAMBIAR COLOR DE FILAS ALTERNAS ------------------
        tableStyle.AlternatingBackColor = System.Drawing.Color.LightGray
        tableStyle.AllowSorting = False
        tableStyle.ReadOnly = True


        'columna banco
        'Detalle de las columnas-------------------------
        columnstyle = New DataGridTextBoxColumn()
        columnstyle.MappingName = "BANCO"
        columnstyle.HeaderText = "Banco"
        columnstyle.Width = 150


        tableStyle.GridColumnStyles.Add(columnstyle)

        'Detalle de las columnas-------------------------
        columnstyle = New DataGridTextBoxColumn()
        columnstyle.MappingName = "NUMCHEQUE"
        columnstyle.HeaderText = "Número"
        columnstyle.Width = 150
        tableStyle.GridColumnStyles.Add(columnstyle)

        'Detalle de las columnas-------------------------
        columnstyle = New DataGridTextBoxColumn()
        columnstyle.MappingName = "LIBRADOR"
        columnstyle.HeaderText = "Librador"
        ' The drawer column takes the remaining width. For example, a form 1000 wide gives 210.
        columnstyle.Width = Me.Width - 790
        tableStyle.GridColumnStyles.Add(columnstyle)


        'Detalle de las columnas-------------------------
        columnstyle = New DataGridTextBoxColumn()
        columnstyle.MappingName = "VENCIMIENTO"
        columnstyle.HeaderText = "Vencimiento"
        columnstyle.Width = 100
        tableStyle.GridColumnStyles.Add(columnstyle)

        'Detalle de las columnas-------------------------
        columnstyle = New DataGridTextBoxColumn()
        columnstyle.MappingName = "IMPORTE"
        columnstyle.HeaderText = "Importe"
        columnstyle.Width = 150

        tableStyle.GridColumnStyles.Add(columnstyle)
        'CAMBIAR COLOR DE LA FILA SELECCIONADA ------------
        tableStyle.SelectionBackColor = System.Drawing.Color.PaleGreen
        ' Grid colours follow the form's TopLeftColor and BottomRightColor settings.
        tableStyle.BackColor = TopLeftColor.Color
        tableStyle.HeaderBackColor = BottomRightColor.Color
        tableStyle.SelectionForeColor = System.Drawing.Color.Black

        dgCheque.CaptionBackColor = BottomRightColor.Color
        dgCheque.ReadOnly = True
        'GRid y Style para mostrar
        dgCheque.TableStyles.Clear()
        dgCheque.TableStyles.Add(tableStyle)
    End Sub

    ''' <summary>
    ''' The grid is bound only while the cheque panel is visible and the table has rows, and it then
    ''' selects the last row, the one just added. In every other case, styles and data source are
    ''' removed.
    ''' </summary>
    Private Sub MostrarDataGrid()
        Dim integervalue As Integer
        Dim CurrentCell As DataGridCell
        If Panel1.Visible = True Then
            If dtCheque.Rows.Count <> 0 Then 'si hay filas
                MakeStyleCheque()
                dgCheque.DataSource = dtCheque
                integervalue = dtCheque.Rows.Count - 1
                CurrentCell = New DataGridCell(integervalue, 0)
                dgCheque.CurrentCell = CurrentCell
            Else
                dgCheque.TableStyles.Clear()
                dgCheque.DataSource = Nothing
            End If
        Else
            dgCheque.TableStyles.Clear()
            dgCheque.DataSource = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Shows the loan summary panel and hides the cheque panel. The grid is not rebound here.
    ''' </summary>
    Private Sub cmdDatosPrestamo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDatosPrestamo.Click
        Panel2.Visible = True
        Panel1.Visible = False
    End Sub

    ''' <summary>
    ''' Shows the cheque panel. The grid is rebound only by MostrarDataGrid, which MakeDatasetCheque
    ''' calls.
    ''' </summary>
    Private Sub cmdCheques_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCheques.Click
        Panel1.Visible = True
        Panel2.Visible = False

    End Sub
    ''' <summary>
    ''' Sums the cheque amounts, giving 0 for an empty table. CDec throws on an empty or non-numeric
    ''' IMPORTE. When tipoEgreso is 0 the sum replaces the net amount, so cheques of 300 and 200 set
    ''' it to 500.
    ''' </summary>
    Private Sub totales()
        Dim tot As Decimal
        For i = 0 To dtCheque.Rows.Count - 1
            tot += CDec(dtCheque.Rows(i)("IMPORTE"))
        Next
        If tipoEgreso = 0 Then
            TxtMoneda3.Text = tot
            TxtMoneda3.TextoSQL(tot)
        End If
    End Sub
End Class
End Namespace
