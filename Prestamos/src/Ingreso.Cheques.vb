Imports System.Data.SqlClient
Imports SentCajaIngreso
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Namespace Prestamos
Partial Public Class Ingreso
    Inherits System.Windows.Forms.Form
#Region " Declaraciones "
    Private sentCajaIngreso As CajaIngreso
    Private dtDetalle As DataTable
    Private dtFormaCobro As DataTable
    Private dtCheque As DataTable
    Public dtImporte_cuota As DataTable
    Private newRow1 As DataRow
    Private i As Integer
    Public CUOTA_clave As String
    Private dtCapital As DataTable
    Public NROORDEN As String
    Private PRUEBA As String
#End Region

#Region " Controles "
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dgFormaCobro As System.Windows.Forms.DataGrid
#End Region

#Region "Metodos Auxiliares para Detalle de Cheque"
    Private Sub MakeDatasetCheque(ByVal linea As Integer, ByVal codBanco As Long, ByVal banco As String, ByVal numCheque As String, ByVal librador As String, ByVal vencimiento As String, ByVal codCheque As Long, ByVal Tesoreria As Long)
        Dim valor As Integer
        If dgCheque.CurrentRowIndex >= 0 Then
            If dgCheque.IsSelected(dgCheque.CurrentRowIndex) Then valor = 1 Else valor = 0
        Else
            valor = 0
        End If

        If valor > 0 Then
            dtCheque.Rows(dgCheque.CurrentRowIndex).Item("CODBANCO") = codBanco
            dtCheque.Rows(dgCheque.CurrentRowIndex).Item("BANCO") = banco
            dtCheque.Rows(dgCheque.CurrentRowIndex).Item("NUMCHEQUE") = numCheque
            dtCheque.Rows(dgCheque.CurrentRowIndex).Item("LIBRADOR") = librador
            dtCheque.Rows(dgCheque.CurrentRowIndex).Item("VENCIMIENTO") = vencimiento
            dtCheque.Rows(dgCheque.CurrentRowIndex).Item("CODCHEQUE") = codCheque
            dtCheque.Rows(dgCheque.CurrentRowIndex).Item("TESORERIA") = Tesoreria
        Else
            i = dtCheque.Rows.Count + 1
            Me.newRow1 = Me.dtCheque.NewRow
            newRow1.Item("LIN") = Me.i
            dtCheque.Rows.Add(newRow1)
            dtCheque.Rows(i - 1).Item("LINEACOBRO") = linea
            dtCheque.Rows(i - 1).Item("CODBANCO") = codBanco
            dtCheque.Rows(i - 1).Item("BANCO") = banco
            dtCheque.Rows(i - 1).Item("NUMCHEQUE") = numCheque
            dtCheque.Rows(i - 1).Item("LIBRADOR") = librador
            dtCheque.Rows(i - 1).Item("VENCIMIENTO") = vencimiento
            dtCheque.Rows(i - 1).Item("CODCHEQUE") = codCheque
            dtCheque.Rows(i - 1).Item("TESORERIA") = Tesoreria
        End If
    End Sub
    Private Sub MakeStyleCheque()
        Dim ts As New DataGridTableStyle
        ts.MappingName = "dtCheque"
        ts.AlternatingBackColor = Color.LightGray
        ts.AllowSorting = False
        ts.ReadOnly = True
        Dim tc0 As New DataGridTextBoxColumn
        tc0.MappingName = "BANCO"
        tc0.HeaderText = "Banco"
        tc0.Width = 150
        ts.GridColumnStyles.Add(tc0)
        Dim tc4 As New DataGridTextBoxColumn
        tc4.MappingName = "NUMCHEQUE"
        tc4.HeaderText = "Número"
        tc4.Width = 150
        ts.GridColumnStyles.Add(tc4)
        Dim tc5 As New DataGridTextBoxColumn
        tc5.MappingName = "LIBRADOR"
        tc5.HeaderText = "Librador"
        tc5.Width = Me.Width - 660
        ts.GridColumnStyles.Add(tc5)
        Dim tc6 As New DataGridTextBoxColumn
        tc6.MappingName = "VENCIMIENTO"
        tc6.HeaderText = "Vencimiento"
        tc6.Width = 100
        ts.GridColumnStyles.Add(tc6)
        ts.SelectionBackColor = Color.PaleGreen
        ts.BackColor = TopLeftColor.Color
        ts.HeaderBackColor = BottomRightColor.Color
        ts.SelectionForeColor = Color.Black
        dgCheque.CaptionBackColor = BottomRightColor.Color
        dgCheque.ReadOnly = True
        dgCheque.TableStyles.Clear()
        dgCheque.TableStyles.Add(ts)
    End Sub
    Private Sub AgregarCheque(ByVal cheque As IngresoCheque)
        Dim valor, linea As Integer


        If dgFormaCobro.CurrentRowIndex >= 0 Then
            If dgFormaCobro.IsSelected(dgFormaCobro.CurrentRowIndex) Then valor = 1 Else valor = 0
        Else
            valor = 0
        End If

        If valor = 0 Then
            If dgCheque.CurrentRowIndex >= 0 Then
                If dgCheque.IsSelected(dgCheque.CurrentRowIndex) Then valor = 1 Else valor = 0
            Else
                valor = 0
            End If
            If valor = 0 Then
                linea = dtFormaCobro.Rows(dgFormaCobro.CurrentRowIndex).Item("LINEACOBRO")
            Else
                linea = 1
            End If
        Else
            linea = 0
        End If

        Me.MakeDatasetCheque(linea, CLng(Val(cheque.TextBox1.Tag)), cheque.Label4.Text, _
                             cheque.TextBox2.Text, cheque.TextBox3.Text, _
                            cheque.Fecha1.FechaCadena, CLng(Val(cheque.TextBox2.Tag)), cheque.Tesoreria)
    End Sub
    Private Sub CargarLineaCheque(ByRef cheque As IngresoCheque)
        Dim linea As Integer
        linea = dgCheque.CurrentRowIndex
        If dtCheque.Rows(linea).Item("CODCHEQUE") <> 0 Then
            dgCheque.UnSelect(dgCheque.CurrentRowIndex)
            Exit Sub
        End If
        cheque.TextBox1.Tag = dtCheque.Rows(linea).Item("CODBANCO")
        cheque.TextBox1.Text = funcion.Descripcion_Tabla("NUMBANCO", "BANCO", "CODBANCO", CStr(cheque.TextBox1.Tag), EmpCodigo)
        cheque.Label4.Text = dtCheque.Rows(linea).Item("BANCO")
        cheque.TextBox2.Text = dtCheque.Rows(linea).Item("NUMCHEQUE")
        cheque.TextBox3.Text = dtCheque.Rows(linea).Item("LIBRADOR")
        cheque.Fecha1.Text = dtCheque.Rows(linea).Item("VENCIMIENTO")

        cheque.modificar = 1
        cheque.dt = dtCheque
        cheque.linea = linea
    End Sub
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
            MsgBox(ex.ToString)
        End Try
        For i = 0 To dtCheque.Rows.Count - 1
            dtCheque.Rows(i).Item("Lin") = i + 1
        Next
    End Sub
    Private Sub dgCheque_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgCheque.MouseUp
        If Not cmdGrabar.Enabled Then
            cmdNuevo.Focus()
            Exit Sub
        End If
        Try
            dgCheque.Select(dgCheque.CurrentRowIndex)
            Dim cheque As New IngresoCheque
            Me.CargarLineaCheque(cheque)

            If cheque.ShowDialog() = DialogResult.OK Then
                Me.AgregarCheque(cheque)
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            Panel1.Visible = True
            Panel0.Visible = False
            Panel2.Visible = False
            Panel3.Visible = False
            MostrarDataGrid()
            TextBox6.Focus()
        End Try
    End Sub
#End Region

#Region " Formulario "
    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        TextBox1.SelectionStart = 0
        TextBox1.SelectionLength = TextBox1.Text.Length
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        If Not cmdGrabar.Enabled Then Exit Sub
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

    Private Sub TextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.TextChanged, TextBox10.TextChanged
        If Not cmdGrabar.Enabled Then Exit Sub
        If TextBox9.Text <> "" Or TextBox10.Text <> "" Then
            TextBox2.Text = ""
            TextBox2.ReadOnly = True
        Else
            TextBox2.ReadOnly = False
        End If
    End Sub
#End Region

    Private comprobanteFactura As String
    Private comprobanteRecibo As String
    Private serieRecibo As String
    Private Sub ImprimirComprobante()
        If nomImpresora = "" Then
            Try
                nomImpresora = funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & SucCodigo & " AND CODCOMPROBANTE = " & comprobanteFactura & " AND IP", IpMaquina, EmpCodigo)
            Catch
            End Try
        End If
        If nomImpresora = "" Then
            Call Prestamos.Mensaje("No ha seleccionado una impresora", Nothing)
        Else
            Me.Impfactura(nomImpresora)
        End If
    End Sub
    Private Sub ImprimirRecibo()
        If nomImpresora = "" Then
            Try
                nomImpresora = funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & SucCodigo & " AND CODCOMPROBANTE = " & comprobanteRecibo & " AND IP", IpMaquina, EmpCodigo)
            Catch
            End Try
        End If
        If nomImpresora = "" Then
            Call Prestamos.Mensaje("No ha seleccionado una impresora", Nothing)
        Else
            Me.ImpRecibo(nomImpresora)
        End If
    End Sub
    Public Sub Impfactura(ByVal nomImpresora As String)
        Dim sistema As New Funcion.Sistema
        Dim a As New TalnoTec.Informes
        Dim ok As String
        ok = sistema.AppPath(False)
        Try
            Dim final As String
            final = ok.Substring(ok.Length - 3, 3)
            If final = "bin" Then ok = ok.Substring(0, ok.Length - 4)
        Finally
        End Try
        reporte = New Reportes.impFacturaCaja
        ok = ok & "\DsBalance.xsd"
        reporte.SetDataSource(a.impFacturaCajaIngreso(ok, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, CLng(PRUEBA), canDecimales))
        reporte.PrintOptions.PrinterName = nomImpresora
        reporte.PrintToPrinter(1, False, 0, 0)
    End Sub
    Public Sub ImpRecibo(ByVal nomImpresora As String)
        Dim sistema As New Funcion.Sistema
        Dim a As New TalnoTec.Informes
        Dim ok As String
        ok = sistema.AppPath(False)
        Try
            Dim final As String
            final = ok.Substring(ok.Length - 3, 3)
            If final = "bin" Then ok = ok.Substring(0, ok.Length - 4)
        Finally
        End Try
        reporte = New Reportes.impReciboCaja
        ok = ok & "\DsBalance.xsd"
        reporte.SetDataSource(a.impRecibo(ok, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, CLng(PRUEBA), canDecimales))
        reporte.PrintOptions.PrinterName = nomImpresora
        reporte.PrintToPrinter(1, False, 0, 0)
    End Sub
    Private Sub cmdImprimir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdImprimir.Click
        comprobanteFactura = funcion.Descripcion_Tabla("ISNULL(COMPROBANTEFACTURA, 0)", "PRESTAMOCONFIGURACION", "CODEMPRESA", EmpCodigo, EmpCodigo)
        comprobanteRecibo = funcion.Descripcion_Tabla("ISNULL(COMPROBANTERECIBO, 0)", "PRESTAMOCONFIGURACION", "CODEMPRESA", EmpCodigo, EmpCodigo)
        If comprobanteFactura = "0" Then
            Call Prestamos.Mensaje("Debe definir un Comprobante para Factura", WinPopup1)
            Exit Sub
        End If
        If comprobanteRecibo = "0" Then
            Call Prestamos.Mensaje("Debe definir un Comprobante para Recibo", WinPopup1)
            Exit Sub
        End If
        Dim mensaje As String
        mensaje = ""
        If TextBox8.Tag = comprobanteFactura Then
            mensaje = "¿Desea imprimir la Factura?"
        ElseIf TextBox8.Tag = comprobanteRecibo Then
            mensaje = "¿Desea imprimir el Recibo?"
        End If
        If Val(dtDetalle.Rows.Count) > 0 Then
            If MsgBox(mensaje, 36, "Ingreso") = MsgBoxResult.Yes Then
                Dim num As String = TextBox1.Text
                Dim venta As String = funcion.ExecuteScalar("SELECT  RTRIM(V.CODINGRESO) AS DESCRIPCION FROM PRESTAMOVENTAS V " & _
                                                   " INNER JOIN PRESTAMOCAJAINGRESOCAB PC ON V.CODINGRESO = PC.CODINGRESO " & _
                                                   " WHERE RTRIM(NUMINGRESO) = '" & num.Trim.Replace("'", "''") & "' AND V.CODEMPRESA = 1 AND SERIE = '" & serieRecibo & "'")
                PRUEBA = funcion.ExecuteScalar("SELECT  RTRIM(V.CODINGRESO) AS DESCRIPCION FROM PRESTAMOVENTAS V " & _
                                                " INNER JOIN PRESTAMOCAJAINGRESOCAB PC ON V.CODINGRESO = PC.CODINGRESO " & _
                                                " WHERE RTRIM(NUMINGRESO) = '" & num.Trim.Replace("'", "''") & "' AND  PC.CODINGRESO = " & TextBox1.Tag & " and V.CODEMPRESA = 1")

                If Trim(venta) <> "" Then
                    If TextBox8.Tag = comprobanteFactura Then
                        ImprimirComprobante()
                    ElseIf TextBox8.Tag = comprobanteRecibo Then
                        ImprimirRecibo()
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub TxtMoneda5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda5.TextChanged
    End Sub

    Private Sub TextBox11_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox11.TextChanged


    End Sub

    Private Sub TextBox11_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox11.Validated
        If TextBox11.Text = "" Then
            TextBox11.Text = "0"
        End If
        Dim i As Integer
        Dim gg As Decimal
        Try

            If dtImporte_cuota.Rows.Count >= 0 Then

                For i = 0 To CInt(TextBox11.Text) - 1
                    gg += CDec(IIf(IsDBNull(dtImporte_cuota.Rows(i).Item("Saldo")), 0, dtImporte_cuota.Rows(i).Item("Saldo")))
                Next

                TxtMoneda10.TextoSQL(gg)

                TxtMoneda5.TextoSQL(gg)


            End If
        Catch ex As Exception
            Call Prestamos.Mensaje("Este Aporte no existe!!", WinPopup1)
        End Try
    End Sub

    Private Sub TextBox11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox11.KeyPress
        Dim key As Short

        key = Asc(e.KeyChar)

        If InStr(Principal.StringCadena, Chr(key)) = 0 Then
            key = 0
        Else
            If key = 13 Then
                TxtMoneda5.Focus()
            End If
        End If
        If key = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged

    End Sub

    Private Sub Fecha2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha2.TextChanged

    End Sub

    Private Sub Fecha3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha3.TextChanged

    End Sub

    Private Sub Fecha1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha1.TextChanged

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub dgDetalle_Navigate(ByVal sender As Object, ByVal ne As System.Windows.Forms.NavigateEventArgs) Handles dgDetalle.Navigate

    End Sub

    Private Sub TextBox12_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox12.TextChanged

    End Sub

    Private Sub TextBox12_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox12.KeyPress
        Dim key As Short

        key = Asc(e.KeyChar)
        Dim y As String = "0123456789" & Chr(8) & Chr(13) & "*"
        If InStr(y, Chr(key)) = 0 Then
            key = 0
        Else
            If key = 13 Then TxtMoneda13.Focus()
            If key = 42 Then
                Dim codsocio As String = TextBox2.Tag
                Call Buscar_Tabla("prestamocabecera pc INNER JOIN PRESTAMODETALLE pd ON pd.CODPRESTAMO = pc.CODPRESTAMO", "(CAST(pc.NUMPRESTAMO AS varchar) + ' CUOTA Nº ' + CAST(pd.NUMCUOTA AS varchar))", "pd.NUMCUOTA", "pc.NUMPRESTAMO", "Buscar Cuotas de Prestamo", "pc.CODCLIENTE = " & codsocio & " AND pd.SALDOCUOTA > 0 AND pc.ELIMINADO = 0 AND pc.CODEMPRESA = ", _
                 "", "", "pd.CUOTA", "IMPORTE CUOTA", "", "", "", "", "", "", "")
                If CDbl(Campo_clave_tablas) <> 0 Then
                    TextBox12.Tag = Campo_clave_tablas
                    TextBox12.Text = Campo_numero_tablas
                    CUOTA_clave = Campo_clave_tablas
                End If
                key = 0
            End If
        End If
        If key = 0 Then e.Handled = True
    End Sub

    Private Sub cmdCancelaar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelaar.Click
        Call Mensaje("Registro no fue actualizado", WinPopup1)
        TextBox4.Focus()
        Panel4.Visible = False
    End Sub

    Private Sub TextBox12_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox12.Validated

        If Me.TextBox12.Text <> "" Then
            DatosOrdenUtilizada(CLng(Me.TextBox12.Text), CStr(TextBox2.Tag))
        End If
    End Sub
    Private Sub DatosOrdenUtilizada(ByVal NROORDEN As Long, ByVal socio As String)
        dtCapital = sentCajaIngreso.DsRecorrerPrestamoCapital(NROORDEN, socio, CUOTA_clave)
        If dtCapital.Rows.Count <> 0 Then
            TxtMoneda16.TextoSQL(dtCapital.Rows(0).Item("CUOTA"))
            TxtMoneda11.TextoSQL(dtCapital.Rows(0).Item("SALDOCUOTA"))
            TxtMoneda12.TextoSQL(dtCapital.Rows(0).Item("IMPORTECUOTA"))

            TxtMoneda13.TextoSQL(dtCapital.Rows(0).Item("IMPORTECUOTA"))
            TxtMoneda17.TextoSQL(dtCapital.Rows(0).Item("CUOTAMAYOR"))

            Dim cuotaaPagar As Decimal
            Dim cuotamayor As Decimal
            cuotaaPagar = dtCapital.Rows(0).Item("CUOTA")
            cuotamayor = dtCapital.Rows(0).Item("CUOTAMAYOR")

        End If

    End Sub


End Class
End Namespace
