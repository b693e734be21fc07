Imports System.Drawing.Drawing2D

Namespace Prestamos
''' <summary>
''' "Registro de Cobros por Cliente": the instalments of the members' loans with a balance, with what was paid in the date range.
''' RangoPagosPorClienteASO, RangoSocioPorCargo and AporteRetiroInf are this screen with their own condition and report.
''' </summary>
Public Class RangoPagosPorCliente
    Protected condicion, condicionCliente As String
    Protected codMoneda As Long
    Protected desMoneda As String = ""
    Protected canDecimales As Integer
    ' The field that Enter and Down lead to from Hasta Fecha.
    Protected TrasFechas As Control

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        TrasFechas = TextBox3
    End Sub

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Refresh()
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim b As Brush = Nothing
        Try
            b = New LinearGradientBrush(ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(b, ClientRectangle)
        Catch
        Finally
            If b IsNot Nothing Then b.Dispose()
        End Try
    End Sub

    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Refresh()
    End Sub

    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If Asc(e.KeyChar) = 27 Then Me.Close()
    End Sub

    Private Sub Texto()
        Tool1.SetToolTip(Me.cmdMostrar, "Muestra el Informe en Formato de Impresion")
        Tool1.SetToolTip(Me.cmdLimpiar, "Limpia la pantalla")
        AddHandler Me.KeyPress, AddressOf Salir
    End Sub

    Private Sub Limpiar()
        TextBox1.Text = ""
        TextBox1.Tag = ""
        Label6.Text = ""
        TextBox2.Text = ""
        TextBox2.Tag = ""
        Label10.Text = ""
        TextBox3.Text = ""
        TextBox3.Tag = ""
        Label12.Text = ""
        TextBox4.Text = ""
        TextBox4.Tag = ""
        Label13.Text = ""
        Fecha1.ResetText()
        Fecha2.ResetText()
        FlatCheckBox1.Checked = True
        TextBox1.Focus()
    End Sub

    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Texto()
        Limpiar()
        AsignarEventos(Me)
        Label1.Font = New Font("Microsoft Sans Serif", 27.75!, FontStyle.Bold)
        MonedaPrincipal()
    End Sub

    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        If Validaciones() Then
            ArmarCondicion()
            Generar()
        End If
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, CStr(Chr(KeyAscii))) = 0 Then KeyAscii = 0
        If KeyAscii = 13 Then TextBox2.Focus()
        If KeyAscii = 42 Then
            Buscar_Tabla("PRESTAMOCLIENTE", "APELLIDO", "CODCLIENTE", "NUMCLIENTE", "Buscar Socios", " ELIMINADO = 0 AND CODEMPRESA = ", "", "", "NOMBRE", "Nombre", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox1.Text = Campo_numero_tablas
                Mensaje(funcion.descripcion_rango(TextBox1, Label6, "ELIMINADO = 0 AND NUMCLIENTE", "PRESTAMOCLIENTE", "RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", EmpCodigo), WinPopup1)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                cmdMostrar.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Mensaje(funcion.descripcion_rango(TextBox1, Label6, "ELIMINADO = 0 AND NUMCLIENTE", "PRESTAMOCLIENTE", "RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", EmpCodigo), WinPopup1)
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, CStr(Chr(KeyAscii))) = 0 Then KeyAscii = 0
        If KeyAscii = 13 Then Fecha1.Focus()
        If KeyAscii = 42 Then
            Buscar_Tabla("PRESTAMOCLIENTE", "APELLIDO", "CODCLIENTE", "NUMCLIENTE", "Buscar Socios", " ELIMINADO = 0 AND CODEMPRESA = ", "", "", "NOMBRE", "Nombre", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox2.Text = Campo_numero_tablas
                Mensaje(funcion.descripcion_rango(TextBox2, Label10, "ELIMINADO = 0 AND NUMCLIENTE", "PRESTAMOCLIENTE", "RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", EmpCodigo), WinPopup1)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(funcion.descripcion_rango(TextBox2, Label10, "ELIMINADO = 0 AND NUMCLIENTE", "PRESTAMOCLIENTE", "RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", EmpCodigo), WinPopup1)
    End Sub

    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        If Asc(e.KeyChar) = 13 Then Fecha2.Focus()
    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje, WinPopup1)
    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        If Asc(e.KeyChar) = 13 Then TrasFechas.Focus()
    End Sub

    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha1.Focus()
                e.Handled = True
            Case Keys.Down
                TrasFechas.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje, WinPopup1)
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, CStr(Chr(KeyAscii))) = 0 Then KeyAscii = 0
        If KeyAscii = 13 Then TextBox4.Focus()
        If KeyAscii = 42 Then
            Buscar_Tabla("CARGO", "DESCARGO", "CODCARGO", "NUMCARGO", "Buscar Cargo", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox3.Text = Campo_numero_tablas
                Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdMostrar, TextBox3, Label12, "CODCARGO", "CARGO", "DESCARGO", "NUMCARGO", EmpCodigo), WinPopup1)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha2.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox4.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdMostrar, TextBox3, Label12, "CODCARGO", "CARGO", "DESCARGO", "NUMCARGO", EmpCodigo), WinPopup1)
    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, CStr(Chr(KeyAscii))) = 0 Then KeyAscii = 0
        If KeyAscii = 13 Then cmdMostrar.Focus()
        If KeyAscii = 42 Then
            Buscar_Tabla("CARGO", "DESCARGO", "CODCARGO", "NUMCARGO", "Buscar Cargo", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox4.Text = Campo_numero_tablas
                Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdMostrar, TextBox4, Label13, "CODCARGO", "CARGO", "DESCARGO", "NUMCARGO", EmpCodigo), WinPopup1)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()
                e.Handled = True
            Case Keys.Down
                cmdMostrar.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdMostrar, TextBox4, Label13, "CODCARGO", "CARGO", "DESCARGO", "NUMCARGO", EmpCodigo), WinPopup1)
    End Sub

    Public Function Validaciones() As Boolean
        If TextBox1.Text.Trim <> "" And TextBox2.Text.Trim <> "" And Val(TextBox2.Text) < Val(TextBox1.Text) Then
            Mensaje("El Hasta no puede ser menor al Desde. Favor Verifique...", WinPopup1)
            TextBox2.Focus()
            Return False
        End If
        If TextBox3.Text.Trim <> "" And TextBox4.Text.Trim <> "" And Val(TextBox4.Text) < Val(TextBox3.Text) Then
            Mensaje("El Hasta no puede ser menor al Desde. Favor Verifique...", WinPopup1)
            TextBox4.Focus()
            Return False
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Mensaje("La FechaHasta debe ser mayor", WinPopup1)
                Fecha2.Focus()
                Return False
            End If
        End If
        Return True
    End Function

    ' A range on a number field, compared as numbers: "AND campo >= desde AND campo <= hasta" with the bounds filled.
    Protected Function Rango(ByVal campo As String, ByVal desde As String, ByVal hasta As String) As String
        Rango = ""
        If desde.Trim <> "" Then Rango &= " AND " & campo & " >= " & Val(desde).ToString(System.Globalization.CultureInfo.InvariantCulture)
        If hasta.Trim <> "" Then Rango &= " AND " & campo & " <= " & Val(hasta).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ' The dates of Fecha1 and Fecha2 on a date field: from 00:00:00 of the first to 23:59:59 of the last day.
    Protected Function Fechas(ByVal campo As String) As String
        Fechas = ""
        If Fecha1.FechaCadena <> "" Then Fechas &= " AND " & campo & " >= CAST('" & Replace(Fecha1.FechaCadena, "'", "''") & " 00:00:00' AS DATETIME)"
        If Fecha2.FechaCadena <> "" Then Fechas &= " AND " & campo & " <= CAST('" & Replace(Fecha2.FechaCadena, "'", "''") & " 23:59:59' AS DATETIME)"
    End Function

    Protected Overridable Sub ArmarCondicion()
        condicionCliente = Rango("CAST(CL.NUMCLIENTE AS numeric)", TextBox1.Text, TextBox2.Text)
        condicion = Fechas("I.FECHAINGRESO")
    End Sub

    ' The report is in the company's main currency (MONEDA.PRIORIDAD = 1); other currencies are converted at their rate.
    Protected Overridable Sub MonedaPrincipal()
        Dim Ds As DataSet = funcion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")
        If Ds.Tables(0).Rows.Count = 0 Then
            Mensaje("No existe una moneda predeterminada", WinPopup1)
            Exit Sub
        End If
        codMoneda = Ds.Tables(0).Rows(0)("CODMONEDA")
        desMoneda = Ds.Tables(0).Rows(0)("DESMONEDA")
        If funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", codMoneda, EmpCodigo) = "0" Then
            canDecimales = 0
        Else
            canDecimales = CANDECIMALESIMPORTE
        End If
    End Sub

    Private Sub Generar()
        Dim titulo As Byte = IIf(FlatCheckBox1.Checked, 1, 0)
        Ver = New VerInformes
        reporte = Documento(titulo)
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

    ' The screen's report with the rows of the condition.
    Protected Overridable Function Documento(ByVal titulo As Byte) As CrystalDecisions.CrystalReports.Engine.ReportDocument
        Documento = New Reportes.infPagosPorCliente
        Documento.SetDataSource(informe.infPagosPorCliente(Label6.Text, Label10.Text, Fecha1.FechaCadena, Fecha2.FechaCadena, codMoneda, desMoneda, 1, canDecimales, condicionCliente, condicion, IIf(TextBox3.Tag = "", "0", TextBox3.Tag), IIf(TextBox4.Tag = "", "999999999999999999", TextBox4.Tag)))
    End Function

End Class
End Namespace
