Imports System.Drawing.Drawing2D

Namespace Prestamos
''' <summary>
''' "Solicitud Prestamos Aprobados": the loan requests that became loans, in the date and member ranges.
''' </summary>
Public Class RangoSolicitudPrestamosAprobados
    Private condicion, condicionCliente As String

    Public Sub New()
        MyBase.New()
        InitializeComponent()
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
        Fecha1.ResetText()
        Fecha2.ResetText()
        RadioButton1.Checked = True
        FlatCheckBox1.Checked = True
        Fecha1.Focus()
    End Sub

    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Texto()
        Limpiar()
        AsignarEventos(Me)
        Label1.Font = New Font("Microsoft Sans Serif", 27.75!, FontStyle.Bold)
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

    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        If Asc(e.KeyChar) = 13 Then Fecha2.Focus()
    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                cmdMostrar.Focus()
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
        If Asc(e.KeyChar) = 13 Then TextBox1.Focus()
    End Sub

    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje, WinPopup1)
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
                Fecha2.Focus()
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
        If KeyAscii = 13 Then cmdMostrar.Focus()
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
                cmdMostrar.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(funcion.descripcion_rango(TextBox2, Label10, "ELIMINADO = 0 AND NUMCLIENTE", "PRESTAMOCLIENTE", "RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", EmpCodigo), WinPopup1)
    End Sub

    Public Function Validaciones() As Boolean
        If TextBox1.Text.Trim <> "" And TextBox2.Text.Trim <> "" And Val(TextBox2.Text) < Val(TextBox1.Text) Then
            Mensaje("El Hasta no puede ser menor al Desde. Favor Verifique...", WinPopup1)
            TextBox2.Focus()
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
    Private Function Rango(ByVal campo As String, ByVal desde As String, ByVal hasta As String) As String
        Rango = ""
        If desde.Trim <> "" Then Rango &= " AND " & campo & " >= " & Val(desde).ToString(System.Globalization.CultureInfo.InvariantCulture)
        If hasta.Trim <> "" Then Rango &= " AND " & campo & " <= " & Val(hasta).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ' The dates of Fecha1 and Fecha2 on a date field: from 00:00:00 of the first to 23:59:59 of the last day.
    Private Function Fechas(ByVal campo As String) As String
        Fechas = ""
        If Fecha1.FechaCadena <> "" Then Fechas &= " AND " & campo & " >= CAST('" & Replace(Fecha1.FechaCadena, "'", "''") & " 00:00:00' AS DATETIME)"
        If Fecha2.FechaCadena <> "" Then Fechas &= " AND " & campo & " <= CAST('" & Replace(Fecha2.FechaCadena, "'", "''") & " 23:59:59' AS DATETIME)"
    End Function

    Private Sub ArmarCondicion()
        condicion = Fechas("PS.FECHASOLICITUD") & Rango("CAST(CL.NUMCLIENTE AS numeric)", TextBox1.Text, TextBox2.Text)
    End Sub

    Private Sub Generar()
        Dim titulo As Byte = IIf(FlatCheckBox1.Checked, 1, 0)
        Ver = New VerInformes
        reporte = New Reportes.infPrestamoSolicitudesAprobadas
        reporte.SetDataSource(informe.infPrestamoSolicitudesAprobadas(Fecha1.FechaCadena, Fecha2.FechaCadena, condicion, titulo, IIf(RadioButton2.Checked, 1, 0)))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

End Class
End Namespace
