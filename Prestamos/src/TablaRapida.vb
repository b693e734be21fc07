Imports System.Data.SqlClient
Namespace Prestamos
''' <summary>
''' Alta rápida de una tabla de código y descripción, abierta con '+' desde ClienteRapido y
''' CodeudorRapido. Al grabar deja en TextBox1.Tag la clave nueva y en TextBox1.Text su número;
''' al cancelar, Tag 0 y Text vacío.
''' </summary>
Public Class TablaRapida
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button

    ' Tabla, columna clave y columna número que usan la validación y la lectura de la clave nueva.
    Protected Tabla, CampoClave, CampoNumero As String

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.cmdGrabar = New System.Windows.Forms.Button
        Me.cmdCancelar = New System.Windows.Forms.Button
        Me.Label1.Location = New System.Drawing.Point(12, 15) : Me.Label1.Size = New System.Drawing.Size(80, 20) : Me.Label1.Text = "Código"
        Me.Label2.Location = New System.Drawing.Point(12, 45) : Me.Label2.Size = New System.Drawing.Size(80, 20) : Me.Label2.Text = "Descripción"
        Me.TextBox1.Location = New System.Drawing.Point(95, 12) : Me.TextBox1.Size = New System.Drawing.Size(80, 20) : Me.TextBox1.Tag = 0L
        Me.TextBox1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox2.Location = New System.Drawing.Point(95, 42) : Me.TextBox2.Size = New System.Drawing.Size(250, 20)
        Me.TextBox2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmdGrabar.Location = New System.Drawing.Point(184, 75) : Me.cmdGrabar.Size = New System.Drawing.Size(75, 23) : Me.cmdGrabar.Text = "&Grabar"
        Me.cmdCancelar.Location = New System.Drawing.Point(270, 75) : Me.cmdCancelar.Size = New System.Drawing.Size(75, 23) : Me.cmdCancelar.Text = "&Cancelar"
        Me.ClientSize = New System.Drawing.Size(360, 110)
        Me.Label1.Name = "Label1"
        Me.Label2.Name = "Label2"
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox2.Name = "TextBox2"
        Me.cmdGrabar.Name = "cmdGrabar"
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.TextBox1, Me.Label2, Me.TextBox2, Me.cmdGrabar, Me.cmdCancelar})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False : Me.MinimizeBox = False : Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.CancelButton = Me.cmdCancelar
    End Sub

    ''' <summary>Graba la fila nueva; cada tabla lo hace con su clase de datos o su propia sentencia.</summary>
    Protected Overridable Function Insertar(ByVal numero As String, ByVal descripcion As String) As Boolean
        Return False
    End Function

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress, TextBox2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            e.Handled = True
        ElseIf KeyAscii = 13 Then
            If sender Is TextBox1 Then TextBox2.Focus() Else cmdGrabar.Focus()
            e.Handled = True
        End If
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        If TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese un código") : TextBox1.Focus() : Exit Sub
        ElseIf TextBox2.Text.Trim = "" Then
            Mensaje("Ingrese una Descripción") : TextBox2.Focus() : Exit Sub
        End If
        If funcion.Validar_Tabla(CampoClave, Tabla, CampoNumero, TextBox1.Text.Trim, EmpCodigo) <> 0 Then
            Mensaje("Este código ya existe") : TextBox1.Focus() : Exit Sub
        End If
        If Not Insertar(TextBox1.Text.Trim, TextBox2.Text.Trim) Then
            Mensaje("El registro no se ha guardado") : Exit Sub
        End If
        TextBox1.Text = TextBox1.Text.Trim
        TextBox1.Tag = funcion.Validar_Tabla(CampoClave, Tabla, CampoNumero, TextBox1.Text, EmpCodigo)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        TextBox1.Tag = 0L
        TextBox1.Text = ""
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>Inserta en ZONA o CIUDAD, que no tienen clase de datos: clave siguiente, número, descripción y empresa.</summary>
    Protected Function InsertarSql(ByVal descripcionCol As String, ByVal numero As String, ByVal descripcion As String) As Boolean
        Dim sqlc As New SqlConnection
        Try
            Dim ser As New BD.ABD
            ser.Abrir(sqlc)
            Dim cmd As New SqlCommand("DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(" & CampoClave & "), 0) + 1 FROM " & Tabla & ") " & _
                "INSERT INTO " & Tabla & "(" & CampoClave & ", " & CampoNumero & ", " & descripcionCol & ", CODEMPRESA) VALUES(@CODIGO, @NUMERO, @DESCRIPCION, @EMPRESA)", sqlc)
            cmd.Parameters.AddWithValue("@NUMERO", numero)
            cmd.Parameters.AddWithValue("@DESCRIPCION", descripcion)
            cmd.Parameters.AddWithValue("@EMPRESA", EmpCodigo)
            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        Finally
            sqlc.Close()
        End Try
    End Function
End Class

End Namespace
