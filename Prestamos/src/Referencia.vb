Namespace Prestamos
''' <summary>
''' Referencia comercial de un cliente, abierta desde Cliente y ClienteRapido (Agregar con
''' codReferencia 0, Modificar con la referencia elegida y sus datos ya puestos en las cajas).
''' </summary>
Public Class Referencia
    Inherits System.Windows.Forms.Form

    Public codCliente As Long
    Public codReferencia As Long

    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Fecha1 As Fecha.Fecha
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Private sentCliente As New SentCliente.Cliente

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.Fecha1 = New Fecha.Fecha
        Me.cmdGrabar = New System.Windows.Forms.Button
        Me.cmdCancelar = New System.Windows.Forms.Button
        Dim cajas() As System.Windows.Forms.Control = {TextBox1, TextBox2, TextBox3, TextBox4, Fecha1, TextBox5, TextBox6}
        Dim titulos() As String = {"Entidad", "Monto", "Cuota", "Saldo", "Última Fecha", "Teléfono", "Contacto"}
        For n As Integer = 0 To cajas.Length - 1
            Dim l As New System.Windows.Forms.Label
            l.Text = titulos(n)
            l.Location = New System.Drawing.Point(12, 15 + n * 28)
            l.Size = New System.Drawing.Size(90, 20)
            cajas(n).Location = New System.Drawing.Point(105, 12 + n * 28)
            cajas(n).Size = New System.Drawing.Size(If(n = 0 Or n = 6, 260, 100), 20)
            Me.Controls.Add(l)
            Me.Controls.Add(cajas(n))
        Next
        Me.cmdGrabar.Location = New System.Drawing.Point(209, 215) : Me.cmdGrabar.Size = New System.Drawing.Size(75, 23) : Me.cmdGrabar.Text = "&Grabar"
        Me.cmdCancelar.Location = New System.Drawing.Point(290, 215) : Me.cmdCancelar.Size = New System.Drawing.Size(75, 23) : Me.cmdCancelar.Text = "&Cancelar"
        Me.Controls.Add(Me.cmdGrabar)
        Me.Controls.Add(Me.cmdCancelar)
        Me.ClientSize = New System.Drawing.Size(380, 250)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox6.Name = "TextBox6"
        Me.Fecha1.Name = "Fecha1"
        Me.cmdGrabar.Name = "cmdGrabar"
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False : Me.MinimizeBox = False : Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.CancelButton = Me.cmdCancelar
        Me.Text = "Referencia Comercial"
    End Sub

    Private Sub Caja_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress, _
            TextBox2.KeyPress, TextBox3.KeyPress, TextBox4.KeyPress, TextBox5.KeyPress, TextBox6.KeyPress, Fecha1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            e.Handled = True
        ElseIf KeyAscii = 13 Then
            Me.SelectNextControl(CType(sender, System.Windows.Forms.Control), True, True, False, True)
            e.Handled = True
        End If
    End Sub

    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje, Nothing)
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        If codCliente = 0 Then
            Mensaje("Grabe primero el cliente") : Exit Sub
        ElseIf TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese la Entidad") : TextBox1.Focus() : Exit Sub
        ElseIf Fecha1.Text.Trim <> "" And Fecha1.FechaCadena = "" Then
            Mensaje(Fecha1.Mensaje) : Fecha1.Focus() : Exit Sub
        End If
        Dim grabado As Boolean
        If codReferencia = 0 Then
            grabado = sentCliente.InsertarReferencia(codCliente, TextBox1.Text, Importe(TextBox2), Importe(TextBox3), Importe(TextBox4), _
                                                     Fecha1.FechaCadena, TextBox5.Text, TextBox6.Text, UsuCodigo, EmpCodigo)
        Else
            grabado = sentCliente.ModificarReferencia(codCliente, codReferencia, TextBox1.Text, Importe(TextBox2), Importe(TextBox3), Importe(TextBox4), _
                                                      Fecha1.FechaCadena, TextBox5.Text, TextBox6.Text, UsuCodigo, EmpCodigo)
        End If
        If grabado Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            Mensaje("El registro no se ha guardado")
        End If
    End Sub

    ''' <summary>Monto, cuota y saldo van como texto numérico: vacío es 0; escrito con coma decimal, los puntos de miles se quitan y la coma pasa a punto.</summary>
    Private Function Importe(ByVal caja As System.Windows.Forms.TextBox) As String
        Dim t As String = caja.Text.Trim
        If t = "" Then Return "0"
        If t.Contains(",") Then t = t.Replace(".", "").Replace(",", ".")
        Return t
    End Function

    Private Sub cmdCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
End Namespace
