Imports System.Data.SqlClient
Namespace Prestamos
''' <summary>
''' Alta rápida de zona ('+' en ClienteRapido y CodeudorRapido). La zona pertenece a una ciudad
''' (TextBox3, su número), y con ella a su departamento: la lista de zonas del codeudor las muestra
''' por ciudad y departamento.
''' </summary>
Public Class Zona
    Inherits TablaRapida

    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label

    Public Sub New()
        MyBase.New()
        Me.Text = "Zona"
        Tabla = "ZONA" : CampoClave = "CODZONA" : CampoNumero = "NUMZONA"
        Me.Label3 = New System.Windows.Forms.Label With {.Name = "Label3", .Text = "Ciudad", .Location = New System.Drawing.Point(12, 75), .Size = New System.Drawing.Size(80, 20)}
        Me.TextBox3 = New System.Windows.Forms.TextBox With {.Name = "TextBox3", .Location = New System.Drawing.Point(95, 72), .Size = New System.Drawing.Size(80, 20)}
        Me.Label4 = New System.Windows.Forms.Label With {.Name = "Label4", .Location = New System.Drawing.Point(180, 75), .Size = New System.Drawing.Size(170, 20)}
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Label3, TextBox3, Label4})
        cmdGrabar.Top += 30 : cmdCancelar.Top += 30
        Me.ClientSize = New System.Drawing.Size(Me.ClientSize.Width, Me.ClientSize.Height + 30)
    End Sub

    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox3, Label4, "CODCIUDAD", "CIUDAD", "DESCIUDAD", "NUMCIUDAD", EmpCodigo))
    End Sub

    Protected Overrides Function Insertar(ByVal numero As String, ByVal descripcion As String) As Boolean
        TextBox3_Validated(TextBox3, EventArgs.Empty)
        If Val(TextBox3.Tag) = 0 Then
            Mensaje("Ingrese la Ciudad") : TextBox3.Focus() : Return False
        End If
        Dim sqlc As New SqlConnection
        Try
            Dim ser As New BD.ABD
            ser.Abrir(sqlc)
            Dim cmd As New SqlCommand("DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODZONA), 0) + 1 FROM ZONA) " & _
                "INSERT INTO ZONA(CODZONA, NUMZONA, DESZONA, CODCIUDAD, CODDEPARTAMENTO, CODEMPRESA) " & _
                "SELECT @CODIGO, @NUMERO, @DESCRIPCION, CODCIUDAD, CODDEPARTAMENTO, @EMPRESA FROM CIUDAD WHERE CODCIUDAD = @CIUDAD", sqlc)
            cmd.Parameters.AddWithValue("@NUMERO", numero)
            cmd.Parameters.AddWithValue("@DESCRIPCION", descripcion)
            cmd.Parameters.AddWithValue("@EMPRESA", EmpCodigo)
            cmd.Parameters.AddWithValue("@CIUDAD", Val(TextBox3.Tag))
            Return cmd.ExecuteNonQuery() = 1
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        Finally
            sqlc.Close()
        End Try
    End Function
End Class
End Namespace
