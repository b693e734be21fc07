Namespace Prestamos
''' <summary>
''' Dialogo de busqueda de cuentas contables: muestra las cuentas que le pasa Cargar_Datos (columnas
''' CODIGO, NUMERO, DESCRIPCION), las filtra por lo tecleado y devuelve la elegida en ResultadoBusqueda
''' con DialogResult OK (Enter o doble clic); Escape cancela.
''' </summary>
Public Class BuscarCuenta
    Inherits System.Windows.Forms.Form

    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents dgCuentas As System.Windows.Forms.DataGridView
    Dim vista As DataView
    ' condicion extra sobre las cuentas (p.ej. " and asentable = 1"), aplicada si la tabla trae esa columna
    Dim condicion As String = ""
    Dim resultado As New parametros

    Public Sub New()
        MyBase.New()
        TextBox1 = New System.Windows.Forms.TextBox With {.Dock = DockStyle.Top}
        dgCuentas = New System.Windows.Forms.DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
            .MultiSelect = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
        Me.Controls.Add(dgCuentas)
        Me.Controls.Add(TextBox1)
        Me.Size = New Size(640, 420)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.KeyPreview = True
    End Sub

    Public Sub CargarConoSinAsentables(ByVal condicionCuentas As String)
        condicion = Trim(condicionCuentas)
        If condicion.ToLower.StartsWith("and ") Then condicion = Trim(condicion.Substring(4))
    End Sub

    Public Sub Cargar_Datos(ByVal dt As DataTable)
        vista = New DataView(dt)
        dgCuentas.DataSource = vista
        Filtrar()
    End Sub

    Public Function ResultadoBusqueda() As parametros
        Return resultado
    End Function

    Private Sub Filtrar()
        If vista Is Nothing Then Exit Sub
        Dim partes As New List(Of String)
        If condicion <> "" AndAlso vista.Table.Columns.Contains(condicion.Split(" "c)(0)) Then partes.Add("(" & condicion & ")")
        Dim t As String = TextBox1.Text.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]")
        If t <> "" Then partes.Add("(CONVERT(NUMERO, 'System.String') LIKE '%" & t & "%' OR DESCRIPCION LIKE '%" & t & "%')")
        vista.RowFilter = String.Join(" AND ", partes)
    End Sub

    Private Sub Elegir()
        If dgCuentas.CurrentRow Is Nothing Then Exit Sub
        Dim fila As DataRowView = CType(dgCuentas.CurrentRow.DataBoundItem, DataRowView)
        resultado.CodBuscarCuenta = Val(fila("CODIGO").ToString)
        resultado.NumBuscarCuenta = Val(fila("NUMERO").ToString)
        resultado.DescripcionBuscar = Trim(fila("DESCRIPCION").ToString)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        Filtrar()
    End Sub

    Private Sub dgCuentas_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgCuentas.CellDoubleClick
        If e.RowIndex >= 0 Then Elegir()
    End Sub

    Private Sub _KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Enter Then
            Elegir()
            e.Handled = True
        ElseIf e.KeyCode = Keys.Escape Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        ElseIf (e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up) And TextBox1.Focused Then
            dgCuentas.Focus()
        End If
    End Sub
End Class
End Namespace
