Namespace Prestamos
Partial Public Class CodeudorRapido
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Controls that InitializeComponent creates and no other piece of the form declares.
    Private components As System.ComponentModel.IContainer
    Friend WithEvents cmdAnterior As System.Windows.Forms.Button
    Friend WithEvents cmdSiguiente As System.Windows.Forms.Button
    Friend WithEvents cmdPrimero As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Fecha3 As Fecha.Fecha
    Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents FlatComboBox3 As vbWindowsUI.FlatComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents FlatComboBox2 As vbWindowsUI.FlatComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents FlatComboBox1 As vbWindowsUI.FlatComboBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents Fecha1 As Fecha.Fecha
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdModificar As System.Windows.Forms.Button
    Friend WithEvents cmdBuscar As System.Windows.Forms.Button
    Friend WithEvents Panel0 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents cmdIdentificacion As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Fecha2 As Fecha.Fecha
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cmdVarios As System.Windows.Forms.Button
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents TextBox20 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents cmdObservacion As System.Windows.Forms.Button
    Friend WithEvents cmdVistaPrevia As System.Windows.Forms.Button
    Friend WithEvents Tool1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents cmdUltimo As System.Windows.Forms.Button
    Friend WithEvents cmdUbicacion As System.Windows.Forms.Button
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents CheckBox2 As vbWindowsUI.FlatCheckBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents FlatCheckBox1 As vbWindowsUI.FlatCheckBox
    Friend WithEvents cmdReferencia As System.Windows.Forms.Button
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents LinkAgregar As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkModificar As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkEliminar As System.Windows.Forms.LinkLabel
    Friend WithEvents dgReferencia As System.Windows.Forms.DataGrid

    Private dtDescripcion As New DataTable("DESCRIPCION")

    Private sentCodeudor As New SentCodeudor.Codeudor
    Private dtZona, dtDepartamento, dtCiudad, dtReferencia As DataTable

    Private Sub CargarZona()
        dtZona = sentCodeudor.Zona(EmpCodigo)
        FlatComboBox1.DataSource = dtZona
        FlatComboBox1.ValueMember = "CODIGO"
        FlatComboBox1.DisplayMember = "DESCRIPCION"
    End Sub
    Private Sub CargarDepartamento()
        dtDepartamento = sentCodeudor.Departamento(EmpCodigo)
        FlatComboBox2.DataSource = dtDepartamento
        FlatComboBox2.ValueMember = "CODIGO"
        FlatComboBox2.DisplayMember = "DESCRIPCION"
    End Sub
    Private Sub CargarCiudad()
        dtCiudad = sentCodeudor.Ciudad(EmpCodigo)
        FlatComboBox3.DataSource = dtCiudad
        FlatComboBox3.ValueMember = "CODIGO"
        FlatComboBox3.DisplayMember = "DESCRIPCION"
    End Sub

    Private Sub MakeTableReferencia()
        dtReferencia = New DataTable("dtReferencia")
        For Each col As String In New String() {"ENTIDAD", "MONTO", "CUOTA", "SALDO", "ULTIMAFECHA", "TELEFONO", "CONTACTO"}
            dtReferencia.Columns.Add(col, GetType(String))
        Next
    End Sub

    ''' <summary>Las referencias del codeudor de TextBox1.Tag, copiadas a la tabla de la grilla.</summary>
    Private Sub CargarReferencia()
        dtReferencia.Rows.Clear()
        Dim dt As DataTable = sentCodeudor.DsRecorrerReferencia(Val(TextBox1.Tag))
        For Each fila As DataRow In dt.Rows
            Dim nueva As DataRow = dtReferencia.NewRow
            For Each col As DataColumn In dtReferencia.Columns
                If dt.Columns.Contains(col.ColumnName) AndAlso Not IsDBNull(fila(col.ColumnName)) Then nueva(col.ColumnName) = fila(col.ColumnName)
            Next
            dtReferencia.Rows.Add(nueva)
        Next
    End Sub

    Private Sub MostrarDataGrid()
        If Panel5.Visible And dtReferencia.Rows.Count > 0 Then
            dgReferencia.DataSource = dtReferencia
        Else
            dgReferencia.DataSource = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Alta rápida desde la solicitud de préstamo: el que la abre pone en Tag el codeudor actual (0 si no
    ''' hay). Grabar deja en TextBox1 su número y cierra con OK; Cancelar cierra sin OK.
    ''' </summary>
    Private Sub CodeudorRapido_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        dtZona = New DataTable("ZONA") : dtDepartamento = New DataTable("DEPARTAMENTO") : dtCiudad = New DataTable("CIUDAD")
        MakeTableReferencia()
        AsignarEventos(Me)
        Texto()
        CargarZona()
        CargarDepartamento()
        CargarCiudad()
        For Each b As Button In New Button() {cmdModificar, cmdEliminar, cmdBuscar, cmdPrimero, cmdAnterior, cmdSiguiente, cmdUltimo}
            b.Enabled = False
        Next
        Limpiar()
        MostrarPanel(Panel1)
        If Val(Me.Tag) <> 0 Then
            TextBox1.Tag = Val(Me.Tag)
            AsignarDataBindsBuscar(Val(Me.Tag))
            TextBox1.ReadOnly = True
            cmdGrabar.Text = "&Grabar Mod."
        Else
            Nuevo()
        End If
    End Sub

    Private Sub Texto()
        Label1.Text = "Número" : Label2.Text = "Nombre" : Label3.Text = "Apellido"
        Label30.Text = "Fecha de Ingreso" : Label36.Text = "Fecha de Nacimiento" : Label14.Text = "Nacionalidad" : Label25.Text = "Estado Civil"
        Label5.Text = "R.U.C. / C.I." : Label15.Text = "Activo"
        Label20.Text = "Zona" : Label4.Text = "Departamento" : Label6.Text = "Ciudad" : Label7.Text = "Dirección" : Label8.Text = "Teléfono"
        Label13.Text = "Título Profesional" : Label19.Text = "Lugar de Trabajo" : Label32.Text = "Cargo"
        Label24.Text = "Dirección Laboral" : Label29.Text = "Teléfono Laboral" : Label26.Text = "Límite de Crédito"
        Label27.Text = "Cónyuge" : Label28.Text = "Nombre" : Label39.Text = "C.I. Nro." : Label9.Text = "Nacimiento"
        Label10.Text = "Lugar de Trabajo" : Label12.Text = "Teléfono Laboral" : Label34.Text = "Anterior Trabajo" : Label35.Text = "Otros Ingresos"
        Label50.Text = "R.U.C." : Label52.Text = "Nacionalidad" : Label54.Text = "Estado Civil" : Label56.Text = "Dirección"
        Label58.Text = "Título" : Label60.Text = "Límite de Crédito" : Label62.Text = "Fecha de Ingreso" : Label64.Text = "Fecha de Nacimiento" : Label66.Text = "Activo"

    End Sub

    Private Sub MostrarPanel(ByVal panel As Panel)
        For Each p As Panel In New Panel() {Panel0, Panel1, Panel2, Panel3, Panel4, Panel5}
            p.Visible = p Is panel
        Next
    End Sub

    Private Sub cmdVistaPrevia_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdVistaPrevia.Click
        MostrarPanel(Panel0)
    End Sub
    Private Sub cmdIdentificacion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdIdentificacion.Click
        MostrarPanel(Panel1)
    End Sub
    Private Sub cmdUbicacion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUbicacion.Click
        MostrarPanel(Panel2)
    End Sub
    Private Sub cmdVarios_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdVarios.Click
        MostrarPanel(Panel3)
    End Sub
    Private Sub cmdObservacion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdObservacion.Click
        MostrarPanel(Panel4)
    End Sub
    Private Sub cmdReferencia_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReferencia.Click
        MostrarPanel(Panel5)
        MostrarDataGrid()
    End Sub

    Private Sub LimpiarDatabinds()
        For Each c As Control In New Control() {TextBox1, TextBox2, TextBox3, TextBox4, TextBox5, TextBox6, TextBox7, TextBox8, TextBox9, TextBox10, _
                TextBox11, TextBox12, TextBox13, TextBox14, TextBox15, TextBox16, TextBox17, TextBox18, TextBox20, TextBox21, _
                Fecha1, Fecha2, Fecha3, Label21, Label22, Label23, _
                CheckBox1, TxtMoneda1, FlatComboBox1, FlatComboBox2, FlatComboBox3}
            c.DataBindings.Clear()
        Next
    End Sub

    Private Sub Limpiar()
        LimpiarDatabinds()
        For Each c As Control In New Control() {TextBox1, TextBox2, TextBox3, TextBox4, TextBox5, TextBox6, TextBox7, TextBox8, TextBox9, TextBox10, _
                TextBox11, TextBox12, TextBox13, TextBox14, TextBox15, TextBox16, TextBox17, TextBox18, TextBox20, TextBox21, _
                Fecha1, Fecha2, Fecha3, Label21, Label22, Label23, _
                Label51, Label53, Label55, Label57, Label59, Label61, Label63, Label65, Label67}
            c.Text = ""
        Next
        TextBox1.Tag = 0 : TextBox8.Tag = 0 : TextBox9.Tag = 0 : TextBox10.Tag = 0

        TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda1.TextoSQL(0)
        FlatComboBox1.SelectedIndex = -1 : FlatComboBox2.SelectedIndex = -1 : FlatComboBox3.SelectedIndex = -1
        CheckBox1.Checked = True
        dtReferencia.Rows.Clear()
        MostrarDataGrid()
    End Sub

    Private Sub Nuevo()
        Limpiar()
        TextBox1.ReadOnly = False
        cmdGrabar.Text = "&Grabar"
        TextBox1.Text = CStr(Val(sentCodeudor.UltimoNumero(EmpCodigo)) + 1)
        Fecha1.Text = Today.ToString("dd/MM/yyyy")
        MostrarPanel(Panel1)
        TextBox2.Focus()
    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>Importe escrito por el usuario como texto SQL: vacío es 0; con coma decimal se quitan los puntos de miles.</summary>
    Private Function NumeroSQL(ByVal texto As String) As String
        texto = texto.Trim
        If texto = "" Then Return "0"
        If texto.Contains(",") Then texto = texto.Replace(".", "").Replace(",", ".")
        Return texto
    End Function

    Private Sub cmdGrabar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        If TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese el número", Nothing) : TextBox1.Focus() : Exit Sub
        ElseIf TextBox2.Text.Trim = "" Then
            Mensaje("Ingrese el nombre", Nothing) : MostrarPanel(Panel1) : TextBox2.Focus() : Exit Sub
        ElseIf TextBox3.Text.Trim = "" Then
            Mensaje("Ingrese el apellido", Nothing) : MostrarPanel(Panel1) : TextBox3.Focus() : Exit Sub
        End If
        For Each f As Fecha.Fecha In New Fecha.Fecha() {Fecha1, Fecha2, Fecha3}
            If f.Mensaje <> "" Then Mensaje(f.Mensaje, Nothing) : f.Focus() : Exit Sub
        Next
        Dim grabado As Boolean
        If cmdGrabar.Text = "&Grabar" Then
            If funcion.Validar_Tabla("CODCODEUDOR", "PRESTAMOCODEUDOR", "ISNULL(ELIMINADO, 0) = 0 AND NUMCODEUDOR", TextBox1.Text.Trim, EmpCodigo) <> 0 Then
                Mensaje("Este número ya existe", Nothing) : TextBox1.Focus() : Exit Sub
            End If
            grabado = sentCodeudor.Insertar(TextBox1.Text.Trim, TextBox2.Text, TextBox3.Text, TextBox17.Text, TextBox7.Text, TextBox5.Text, _
                Val(FlatComboBox2.SelectedValue), Val(FlatComboBox3.SelectedValue), Val(FlatComboBox1.SelectedValue), Fecha2.FechaCadena, Fecha1.FechaCadena, _
                Val(TextBox8.Tag), Val(TextBox9.Tag), TextBox14.Text, Val(TextBox10.Tag), TextBox15.Text, TextBox18.Text, TextBox11.Text, TextBox13.Text, _
                NumeroSQL(TextBox12.Text), TextBox16.Text, TextBox21.Text, Fecha3.FechaCadena, TextBox4.Text, TextBox6.Text, TextBox20.Text, _
                NumeroSQL(TxtMoneda1.TxtMonedaBase), IIf(CheckBox1.Checked, "True", "False"), UsuCodigo, EmpCodigo, False, "0", "0")
        Else
            grabado = sentCodeudor.Modificar(Val(TextBox1.Tag), TextBox1.Text.Trim, TextBox2.Text, TextBox3.Text, TextBox17.Text, TextBox7.Text, TextBox5.Text, _
                Val(FlatComboBox2.SelectedValue), Val(FlatComboBox3.SelectedValue), Val(FlatComboBox1.SelectedValue), Fecha2.FechaCadena, Fecha1.FechaCadena, _
                Val(TextBox8.Tag), Val(TextBox9.Tag), TextBox14.Text, Val(TextBox10.Tag), TextBox15.Text, TextBox18.Text, TextBox11.Text, TextBox13.Text, _
                NumeroSQL(TextBox12.Text), TextBox16.Text, TextBox21.Text, Fecha3.FechaCadena, TextBox4.Text, TextBox6.Text, TextBox20.Text, _
                NumeroSQL(TxtMoneda1.TxtMonedaBase), IIf(CheckBox1.Checked, "True", "False"), UsuCodigo, EmpCodigo, False, "0", "0")
        End If
        If Not grabado Then
            Mensaje("El registro no se ha guardado", Nothing)
            Exit Sub
        End If
        TextBox1.Text = TextBox1.Text.Trim
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
End Namespace
