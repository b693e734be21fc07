' Handles keyboard movement, lookups and validation for the cash-concept, date and voucher-type
' fields of the loan configuration form, and opens its configuration report. Key handlers accept
' only characters found in StringCadena. Enter or the arrow keys move focus to a fixed neighbour
' field. The '*' key opens the MdBuscador lookup, which fills the box's Tag with the record key,
' its Text with the record number and a label with the description. On Validated, the code is
' checked against its table through funcion, and Mensaje shows the result.
Option Strict Off
Option Explicit On
Namespace Prestamos
Partial Public Class ConfiguracionPrestamo
    Inherits System.Windows.Forms.Form
#Region "Controles Formulario"
#End Region
    Private Sub TextBox9_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.Validated
        ' Checks the concept code against PRESTAMOCAJACONCEPTO for the current EmpCodigo and shows
        ' its description in Label37.
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox9, Label37, "CODCONCEPTO", "PRESTAMOCAJACONCEPTO", "DESCONCEPTO", "NUMCONCEPTO", EmpCodigo))
    End Sub

    ''' <summary>
    ''' Builds the report from informe.infConfiguracionPrestamo and shows it in a new maximized
    ''' VerInformes window with the group tree hidden.
    ''' </summary>
    Private Sub infConfigPrestamo()
        Ver = New VerInformes
        reporte = New Reportes.infConfiguracionPrestamo
        ' The data source is bound before the report is handed to the viewer, so the viewer shows
        ' the filled report.
        reporte.SetDataSource(informe.infConfiguracionPrestamo)
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

    Private Sub TextBox4_KeyDown1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox9.Focus()
                ' Setting Handled stops the arrow key's default behaviour after focus has moved.
                e.Handled = True
            Case Keys.Down
                TxtConta1.Focus()
                e.Handled = True
        End Select
    End Sub


    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim Keyascii As Short = CShort(Asc(e.KeyChar))
        ' A character missing from StringCadena sets Keyascii to 0, and the last line of the
        ' handler then cancels the keystroke.
        If InStr(StringCadena, Chr(Keyascii)) = 0 Then
            Keyascii = 0
        Else
            If Keyascii = 13 Then TxtConta1.Focus()
            If Keyascii = 42 Then
                MdBuscador.Buscar_Tabla("PRESTAMOCAJACONCEPTO", "DESCONCEPTO", "CODCONCEPTO", "NUMCONCEPTO", "Buscar Concepto de Caja", "", "", "", "", "", "", "", "", "", "", "", "")
                ' The lookup key is converted to Double and read as a Boolean, so the fields
                ' change only for a nonzero key. For example, a key of 0 after a cancelled search
                ' leaves the box and label as they were.
                If CDbl(MdBuscador.Campo_clave_tablas) Then
                    TextBox4.Tag = MdBuscador.Campo_clave_tablas
                    TextBox4.Text = MdBuscador.Campo_numero_tablas
                    Label27.Text = MdBuscador.Campo_descripcion_tablas
                End If
                ' Swallows the '*' so it never appears in the box.
                Keyascii = 0
            End If
        End If
        If Keyascii = 0 Then e.Handled = True

    End Sub


    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox4, Label27, "CODCONCEPTO", "PRESTAMOCAJACONCEPTO", "DESCONCEPTO", "NUMCONCEPTO", EmpCodigo))
    End Sub


    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda2.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim Keyascii As Short = CShort(Asc(e.KeyChar))
        ' Uses the same character filter as the other fields, and Enter moves focus to TextBox1.
        If InStr(StringCadena, Chr(Keyascii)) = 0 Then
            Keyascii = 0
        Else
            If Keyascii = 13 Then TextBox1.Focus()
        End If
        If Keyascii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub TextBox10_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.TextChanged

    End Sub


    Private Sub TextBox10_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.Validated
        Dim ultimo As String
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox10, Label40, "CODCOMPROBANTE", "TIPOCOMPROBANTE", "DESCOMPROBANTE", "NUMTIPOCOMPRO", EmpCodigo))
        ' The voucher range check runs only while cmdGrabar is still enabled after the validation
        ' call.
        If cmdGrabar.Enabled Then
            ' A Tag of 0 means no voucher is selected, so the printer name is just cleared.
            If Not TextBox10.Tag = 0 Then
                nomImpresora = ""
                Try
                    ' Reads ULTIMO from DETPC for this branch (SucCodigo), the voucher key in Tag
                    ' and this machine's IpMaquina. ultimo stays empty when no matching row
                    ' exists.
                    If funcion.Validar_Tabla_cod_string("ULTIMO", "DETPC", "CODSUCURSAL = " & SucCodigo & " AND CODCOMPROBANTE = " & TextBox10.Tag & " AND IP", IpMaquina, EmpCodigo) = True Then
                        ultimo = funcion.Descripcion_Tabla("ULTIMO", "DETPC", "CODSUCURSAL = " & SucCodigo & " AND CODCOMPROBANTE = " & TextBox10.Tag & " AND IP", IpMaquina, EmpCodigo)
                    Else
                        ultimo = ""
                    End If
                Catch
                    Mensaje("A ocurrido un error con el último número de comprobante")
                    nomImpresora = ""
                    TextBox10.Tag = 0
                    TextBox10.Text = ""
                    Label40.Text = ""
                    ultimo = ""
                Finally
                    ' Finally runs after both the normal path and the error path. An empty ultimo,
                    ' from a missing row or an error, rejects the voucher and returns focus to the
                    ' box so another one can be chosen.
                    If ultimo = "" Then
                        Mensaje("Este comprobante no tiene un rango de número asignado")
                        nomImpresora = ""
                        TextBox10.Tag = 0
                        TextBox10.Text = ""
                        Label40.Text = ""
                        ultimo = ""
                        TextBox10.Focus()
                    End If

                End Try
            Else
                nomImpresora = ""
                ultimo = ""
            End If
        End If
    End Sub

    Private Sub TextBox10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox10.KeyPress
        Dim Keyascii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(Keyascii)) = 0 Then
            Keyascii = 0
        Else
            ' Enter jumps straight to the save button, which makes this the last field in the
            ' form's entry order.
            If Keyascii = 13 Then cmdGrabar.Focus()
            If Keyascii = 42 Then
                MdBuscador.Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
                ' As with the concept lookup, a nonzero key fills the voucher Tag, Text and
                ' Label40.
                If CDbl(MdBuscador.Campo_clave_tablas) Then
                    TextBox10.Tag = MdBuscador.Campo_clave_tablas
                    TextBox10.Text = MdBuscador.Campo_numero_tablas
                    Label40.Text = MdBuscador.Campo_descripcion_tablas
                End If
                Keyascii = 0
            End If
        End If
        If Keyascii = 0 Then e.Handled = True
    End Sub

    Private Sub TxtConta8_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta8.TextChanged

    End Sub



    ''' <summary>
    ''' Up returns to TxtConta8 and Down goes on to TxtMoneda1.
    ''' </summary>
    Private Sub TextBox10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox10.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtConta8.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda1.Focus()
                e.Handled = True
        End Select
    End Sub

End Class
End Namespace
