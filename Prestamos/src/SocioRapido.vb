Namespace Prestamos
''' <summary>
''' Alta rápida de un socio de una asociación, abierta desde SolicitudPrestamo con '+': es la
''' ventana cuyos campos y validaciones están en Socio.vb (asociación en TextBox23/Label23, código
''' del socio en la asociación TextBox24, número TextBox1). El que la abre pone en Tag el socio
''' actual (0 si no hay); Grabar deja el número en TextBox1 y cierra con OK.
''' </summary>
Public Class SocioRapido
    Inherits Socio
End Class

' Lo que le falta a la ventana de Socio.vb: sus controles, su carga y la grabación.
Partial Public Class Socio
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Private sentSocio As New SentSocio.Socio

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.cmdGrabar = New System.Windows.Forms.Button
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.cmdIdentificacion = New System.Windows.Forms.Button
        Me.cmdVistaPrevia = New System.Windows.Forms.Button
        Me.cmdUbicacion = New System.Windows.Forms.Button
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.cmdObservacion = New System.Windows.Forms.Button
        Me.cmdConyuge = New System.Windows.Forms.Button
        Me.cmdLaborales = New System.Windows.Forms.Button
        Me.Fecha3 = New Fecha.Fecha
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Label32 = New System.Windows.Forms.Label
        Me.TextBox12 = New System.Windows.Forms.TextBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label15 = New System.Windows.Forms.Label
        Me.TextBox8 = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.TextBox9 = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.Fecha2 = New Fecha.Fecha
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.Fecha1 = New Fecha.Fecha
        Me.Panel0 = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label23 = New System.Windows.Forms.Label
        Me.TextBox23 = New System.Windows.Forms.TextBox
        Me.TextBox24 = New System.Windows.Forms.TextBox
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.TextBox10 = New System.Windows.Forms.TextBox
        Me.TextBox11 = New System.Windows.Forms.TextBox
        Me.TextBox13 = New System.Windows.Forms.TextBox
        Me.TextBox14 = New System.Windows.Forms.TextBox
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.cmdCancelar = New System.Windows.Forms.Button
        Me.Text = "Socio"
        Me.ClientSize = New System.Drawing.Size(560, 390)
        Me.cmdGrabar.Name = "cmdGrabar"
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox1.Name = "TextBox1"
        Me.cmdIdentificacion.Name = "cmdIdentificacion"
        Me.cmdVistaPrevia.Name = "cmdVistaPrevia"
        Me.cmdUbicacion.Name = "cmdUbicacion"
        Me.Panel4.Name = "Panel4"
        Me.cmdObservacion.Name = "cmdObservacion"
        Me.cmdConyuge.Name = "cmdConyuge"
        Me.cmdLaborales.Name = "cmdLaborales"
        Me.Fecha3.Name = "Fecha3"
        Me.Panel3.Name = "Panel3"
        Me.Label32.Name = "Label32"
        Me.TextBox12.Name = "TextBox12"
        Me.Panel2.Name = "Panel2"
        Me.Label15.Name = "Label15"
        Me.TextBox8.Name = "TextBox8"
        Me.Label13.Name = "Label13"
        Me.TextBox7.Name = "TextBox7"
        Me.Label19.Name = "Label19"
        Me.TextBox9.Name = "TextBox9"
        Me.Label10.Name = "Label10"
        Me.Label8.Name = "Label8"
        Me.TextBox5.Name = "TextBox5"
        Me.Fecha2.Name = "Fecha2"
        Me.TextBox4.Name = "TextBox4"
        Me.Fecha1.Name = "Fecha1"
        Me.Panel0.Name = "Panel0"
        Me.Panel5.Name = "Panel5"
        Me.Panel1.Name = "Panel1"
        Me.Label23.Name = "Label23"
        Me.TextBox23.Name = "TextBox23"
        Me.TextBox24.Name = "TextBox24"
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox14.Name = "TextBox14"
        Me.CheckBox1.Name = "CheckBox1"
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False : Me.MinimizeBox = False : Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.CancelButton = cmdCancelar
        Poner(Me, 0, "Asociación", TextBox23, Label23)
        Poner(Me, 1, "Código en la Asociación", TextBox24, Nothing)
        Poner(Me, 2, "Número", TextBox1, Nothing)
        Poner(Me, 3, "Nombre", TextBox2, Nothing)
        Poner(Me, 4, "Apellido", TextBox3, Nothing)
        Dim botones() As System.Windows.Forms.Button = {cmdIdentificacion, cmdUbicacion, cmdLaborales, cmdConyuge, cmdObservacion}
        Dim titulos() As String = {"Identificación", "Ubicación", "Laborales", "Cónyuge", "Observación"}
        For n As Integer = 0 To 4
            botones(n).Text = titulos(n)
            botones(n).Location = New System.Drawing.Point(10 + n * 95, 150)
            botones(n).Size = New System.Drawing.Size(90, 23)
            Me.Controls.Add(botones(n))
        Next
        For Each p As System.Windows.Forms.Panel In New System.Windows.Forms.Panel() {Panel0, Panel1, Panel2, Panel3, Panel4, Panel5}
            p.Location = New System.Drawing.Point(5, 180)
            p.Size = New System.Drawing.Size(550, 165)
            Me.Controls.Add(p)
        Next
        cmdVistaPrevia.Visible = False
        Me.Controls.Add(cmdVistaPrevia)
        Poner(Panel1, 0, "Fecha de Ingreso", Fecha1, Nothing)
        Poner(Panel1, 1, "Fecha de Nacimiento", Fecha2, Nothing)
        Poner(Panel1, 2, "Nacionalidad", TextBox4, Label8)
        Poner(Panel1, 3, "Estado Civil", TextBox5, Label10)
        Poner(Panel1, 4, "Activo", CheckBox1, Nothing)
        Poner(Panel2, 0, "Departamento", TextBox7, Label13)
        Poner(Panel2, 1, "Ciudad", TextBox8, Label15)
        Poner(Panel2, 2, "Zona", TextBox9, Label19)
        Poner(Panel2, 3, "Dirección", TextBox6, Nothing)
        Poner(Panel2, 4, "Teléfono", TextBox10, Nothing)
        Poner(Panel3, 0, "Lugar de Trabajo", TextBox11, Nothing)
        Poner(Panel3, 1, "Cargo", TextBox12, Label32)
        Poner(Panel5, 0, "Nombre del Cónyuge", TextBox13, Nothing)
        Poner(Panel5, 1, "Nacimiento del Cónyuge", Fecha3, Nothing)
        Poner(Panel4, 0, "Observación", TextBox14, Nothing)
        cmdGrabar.Text = "&Grabar" : cmdGrabar.Location = New System.Drawing.Point(390, 355) : cmdGrabar.Size = New System.Drawing.Size(75, 23)
        cmdCancelar.Text = "&Cancelar" : cmdCancelar.Location = New System.Drawing.Point(475, 355) : cmdCancelar.Size = New System.Drawing.Size(75, 23)
        Me.Controls.Add(cmdGrabar)
        Me.Controls.Add(cmdCancelar)
    End Sub

    ''' <summary>Pone en la fila dada del contenedor un título, el campo y, si la hay, la etiqueta de su descripción.</summary>
    Private Sub Poner(ByVal contenedor As System.Windows.Forms.Control, ByVal fila As Integer, ByVal titulo As String, ByVal campo As System.Windows.Forms.Control, ByVal descripcion As System.Windows.Forms.Label)
        Dim l As New System.Windows.Forms.Label
        l.Text = titulo
        l.Location = New System.Drawing.Point(5, 10 + fila * 28)
        l.Size = New System.Drawing.Size(140, 20)
        campo.Location = New System.Drawing.Point(150, 8 + fila * 28)
        campo.Size = New System.Drawing.Size(If(descripcion Is Nothing And TypeOf campo Is System.Windows.Forms.TextBox, 300, 90), 20)
        contenedor.Controls.Add(l)
        contenedor.Controls.Add(campo)
        If descripcion IsNot Nothing Then
            descripcion.Location = New System.Drawing.Point(250, 10 + fila * 28)
            descripcion.Size = New System.Drawing.Size(290, 20)
            contenedor.Controls.Add(descripcion)
        End If
    End Sub

    Private Sub MostrarPanel(ByVal panel As System.Windows.Forms.Panel)
        For Each p As System.Windows.Forms.Panel In New System.Windows.Forms.Panel() {Panel0, Panel1, Panel2, Panel3, Panel4, Panel5}
            p.Visible = p Is panel
        Next
    End Sub

    Private Sub cmdIdentificacion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdIdentificacion.Click
        MostrarPanel(Panel1)
    End Sub
    Private Sub cmdUbicacion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUbicacion.Click
        MostrarPanel(Panel2)
    End Sub
    Private Sub cmdLaborales_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLaborales.Click
        MostrarPanel(Panel3)
    End Sub
    Private Sub cmdObservacion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdObservacion.Click
        MostrarPanel(Panel4)
    End Sub
    Private Sub cmdConyuge_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdConyuge.Click
        MostrarPanel(Panel5)
    End Sub

    ''' <summary>Con un socio en Tag lo carga para modificarlo; si no, deja el alta con la asociación que puso el que abre.</summary>
    Private Sub Socio_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        MostrarPanel(Panel1)
        CheckBox1.Checked = True
        TextBox1.Tag = 0
        If Val(Me.Tag) <> 0 Then
            Dim dt As DataTable = sentSocio.DsRecorrerDescripcion(Val(Me.Tag))
            If dt.Rows.Count > 0 Then
                Dim f As DataRow = dt.Rows(0)
                TextBox1.Tag = Val(Me.Tag)
                TextBox1.Text = f("NUMSOCIO") & "" : TextBox2.Text = f("NOMBRE") & "" : TextBox3.Text = f("APELLIDO") & ""
                TextBox23.Tag = f("CODASOCIACION") : TextBox23.Text = f("NUMASOCIACION") & "" : Label23.Text = f("DESASOCIACION") & ""
                TextBox24.Text = f("CODIGOASO") & ""
                Fecha1.Text = f("FECHAINGRESO") & "" : Fecha2.Text = f("FECHANACIMIENTO") & ""
                TextBox4.Tag = f("CODNACIONALIDAD") : TextBox4.Text = f("NUMNACIONALIDAD") & "" : Label8.Text = f("DESNACIONALIDAD") & ""
                TextBox5.Tag = f("CODCIVIL") : TextBox5.Text = f("NUMCIVIL") & "" : Label10.Text = f("DESCIVIL") & ""
                TextBox7.Tag = f("CODDEPARTAMENTO") : TextBox7.Text = f("NUMDEPARTAMENTO") & "" : Label13.Text = f("DESDEPARTAMENTO") & ""
                TextBox8.Tag = f("CODCIUDAD") : TextBox8.Text = f("NUMCIUDAD") & "" : Label15.Text = f("DESCIUDAD") & ""
                TextBox9.Tag = f("CODZONA") : TextBox9.Text = f("NUMZONA") & "" : Label19.Text = f("DESZONA") & ""
                TextBox6.Text = f("DIRECCION") & "" : TextBox10.Text = f("TELEFONO") & ""
                TextBox11.Text = f("LUGARTRABAJO") & ""
                TextBox12.Tag = f("CODCARGO") : TextBox12.Text = f("NUMCARGO") & "" : Label32.Text = f("DESCARGO") & ""
                TextBox13.Text = f("NOMBRECONYUGE") & "" : Fecha3.Text = f("FECNACCONYUGE") & ""
                TextBox14.Text = f("OBSERVACION") & ""
                CheckBox1.Checked = Not IsDBNull(f("ACTIVO")) AndAlso CBool(f("ACTIVO"))
            End If
        End If
        If Val(TextBox1.Tag) = 0 Then Fecha1.Text = Today.ToString("dd/MM/yyyy")
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        If Val(TextBox23.Tag) = 0 Then
            Mensaje("Ingrese una Asociación") : TextBox23.Focus() : Exit Sub
        ElseIf TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese el número del socio") : TextBox1.Focus() : Exit Sub
        ElseIf TextBox2.Text.Trim = "" Then
            Mensaje("Ingrese el nombre") : TextBox2.Focus() : Exit Sub
        End If
        Dim repetido As String = funcion.crear_validated_codigo(cmdGrabar, TextBox1, TextBox2, "CODSOCIO", "ASOCIACIONSOCIOS", "ELIMINADO = 0 AND NUMSOCIO", EmpCodigo)
        If repetido <> "" Then Mensaje(repetido) : Exit Sub
        For Each f As Fecha.Fecha In New Fecha.Fecha() {Fecha1, Fecha2, Fecha3}
            If f.Mensaje <> "" Then Mensaje(f.Mensaje) : f.Focus() : Exit Sub
        Next
        Dim activo As String = IIf(CheckBox1.Checked, "1", "0")
        Dim grabado As Boolean
        If Val(TextBox1.Tag) = 0 Then
            grabado = sentSocio.Insertar(TextBox1.Text.Trim, TextBox2.Text, TextBox3.Text, TextBox6.Text, TextBox10.Text, Val(TextBox7.Tag), Val(TextBox8.Tag), _
                Val(TextBox9.Tag), Fecha2.FechaCadena, Val(TextBox4.Tag), Val(TextBox5.Tag), TextBox24.Text, Val(TextBox23.Tag), Label23.Text, TextBox11.Text, _
                Val(TextBox12.Tag), "", "", "", "", "0", Fecha1.FechaCadena, TextBox13.Text, "", Fecha3.FechaCadena, "", "", TextBox14.Text, activo, UsuCodigo, EmpCodigo)
        Else
            grabado = sentSocio.Modificar(Val(TextBox1.Tag), TextBox1.Text.Trim, TextBox2.Text, TextBox3.Text, TextBox6.Text, TextBox10.Text, Val(TextBox7.Tag), Val(TextBox8.Tag), _
                Val(TextBox9.Tag), Fecha2.FechaCadena, Val(TextBox4.Tag), Val(TextBox5.Tag), TextBox24.Text, Val(TextBox23.Tag), Label23.Text, TextBox11.Text, _
                Val(TextBox12.Tag), "", "", "", "", "0", Fecha1.FechaCadena, TextBox13.Text, "", Fecha3.FechaCadena, "", "", TextBox14.Text, activo, UsuCodigo, EmpCodigo)
        End If
        If Not grabado Then Mensaje("El registro no se ha guardado") : Exit Sub
        TextBox1.Text = TextBox1.Text.Trim
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
End Namespace
