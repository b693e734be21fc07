Imports System.Drawing.Drawing2D

Namespace Prestamos
''' <summary>
''' "Extracto de Cuentas por Proveedor": the suppliers' purchase instalments paid through payment orders, with their payments, up to a date.
''' </summary>
Public Class RangoExtractoCuentasProveedor
    Private condicion, condicionCliente As String
    Private codMoneda As Long
    Private desMoneda As String = ""
    Private canDecimales As Integer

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
        CheckBox1.Checked = True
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
            Buscar_Tabla("PROVEEDOR", "APELLIDO", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Proveedor", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox1.Text = Campo_numero_tablas
                Mensaje(funcion.descripcion_rango(TextBox1, Label6, "NUMPROVEEDOR", "PROVEEDOR", "APELLIDO", EmpCodigo), WinPopup1)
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
        Mensaje(funcion.descripcion_rango(TextBox1, Label6, "NUMPROVEEDOR", "PROVEEDOR", "APELLIDO", EmpCodigo), WinPopup1)
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, CStr(Chr(KeyAscii))) = 0 Then KeyAscii = 0
        If KeyAscii = 13 Then Fecha1.Focus()
        If KeyAscii = 42 Then
            Buscar_Tabla("PROVEEDOR", "APELLIDO", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Proveedor", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox2.Text = Campo_numero_tablas
                Mensaje(funcion.descripcion_rango(TextBox2, Label10, "NUMPROVEEDOR", "PROVEEDOR", "APELLIDO", EmpCodigo), WinPopup1)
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
        Mensaje(funcion.descripcion_rango(TextBox2, Label10, "NUMPROVEEDOR", "PROVEEDOR", "APELLIDO", EmpCodigo), WinPopup1)
    End Sub

    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        If Asc(e.KeyChar) = 13 Then cmdMostrar.Focus()
    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
                e.Handled = True
            Case Keys.Down
                cmdMostrar.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje, WinPopup1)
    End Sub

    Public Function Validaciones() As Boolean
        If TextBox1.Text.Trim <> "" And TextBox2.Text.Trim <> "" And TextBox2.Text.Trim < TextBox1.Text.Trim Then
            Mensaje("El Hasta no puede ser menor al Desde. Favor Verifique...", WinPopup1)
            TextBox2.Focus()
            Return False
        End If
        Return True
    End Function

    ' A range on a number field, compared as numbers: "AND campo >= desde AND campo <= hasta" with the bounds filled.
    Private Function Rango(ByVal campo As String, ByVal desde As String, ByVal hasta As String) As String
        Rango = ""
        If desde.Trim <> "" Then Rango &= " AND " & campo & " >= " & Val(desde).ToString(System.Globalization.CultureInfo.InvariantCulture)
        If hasta.Trim <> "" Then Rango &= " AND " & campo & " <= " & Val(hasta).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Sub ArmarCondicion()
        condicion = ""
        If TextBox1.Text.Trim <> "" Then condicion &= " AND P.NUMPROVEEDOR >= '" & Replace(TextBox1.Text.Trim, "'", "''") & "'"
        If TextBox2.Text.Trim <> "" Then condicion &= " AND P.NUMPROVEEDOR <= '" & Replace(TextBox2.Text.Trim, "'", "''") & "'"
    End Sub

    ' The report is in the company's main currency (MONEDA.PRIORIDAD = 1); other currencies are converted at their rate.
    Private Sub MonedaPrincipal()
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
        ' The purchases up to the date (today when empty); only the instalments with a balance when CheckBox1 is ticked.
        Dim hasta As String = IIf(Fecha1.FechaCadena = "", Today.ToString("dd/MM/yyyy"), Fecha1.FechaCadena)
        reporte = New Reportes.InfExtractoCuentasProveedor
        reporte.SetDataSource(informe.InfExtractoCuentasProveedor(New Funcion.Sistema().AppPath(False) & "\DsInforme.xsd", EmpCodigo, EmpDescripcion, CStr(codMoneda), desMoneda, 1, Label6.Text, Label10.Text, canDecimales, hasta, IIf(CheckBox1.Checked, 0, 1), titulo, 0, condicion))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

End Class
End Namespace
