Namespace Prestamos
Partial Public Class Paganzas1
    Inherits System.Windows.Forms.Form

#Region "Variables"


#End Region

#Region "Load del Formulario"


#End Region

#Region "Funciones y procedimientos"

    '************************************
    '
    '   Detalle de cheques de Paganza
    '
    '************************************
    Private Sub MakeStyleDetalleChe()

        Dim cs As DataGridTableStyle
        Dim ts As DataGridTextBoxColumn
        ' Set the properties on the first table style object 
        cs = New DataGridTableStyle()
        ' This name must match the TableName of the bound DataTable, or the grid ignores this
        ' style and shows its default columns.
        cs.MappingName = "detConci"
        'Set our properties for the datagrid columns
        cs.AlternatingBackColor = Color.LightGray

        'Establecemos los estilos a las columnas
        ts = New DataGridTextBoxColumn()
        ' Each column MappingName must match a column name in the bound table; a name with no
        ' match gives no column.
        ts.MappingName = "NUMBOLETA"
        ts.HeaderText = "Nro Boleta"
        ts.Width = 90
        ' Column ReadOnly False has no effect while the grid itself is set ReadOnly True below.
        ts.ReadOnly = False
        cs.GridColumnStyles.Add(ts)

        ''Estilo para la fecha
        ts = New DataGridTextBoxColumn()
        ts.MappingName = "EMISION"
        ts.HeaderText = "Emisión"
        ts.Width = 85
        ts.ReadOnly = False
        cs.GridColumnStyles.Add(ts)

        ''Estilo para la fecha de vencimiento
        ts = New DataGridTextBoxColumn
        ts.MappingName = "VENCIMIENTO"
        ts.HeaderText = "Vencimiento"
        ts.Width = 85
        ts.ReadOnly = False
        cs.GridColumnStyles.Add(ts)

        ' Créamos un estilo para el tipo de cheque
        ts = New DataGridTextBoxColumn()
        ts.MappingName = "TIPOCHEQUE"
        ts.HeaderText = "Tipo de Cheque"
        ts.Width = 130
        ts.ReadOnly = False
        cs.GridColumnStyles.Add(ts)

        'Creamos estilo para el Importe
        ts = New DataGridTextBoxColumn()
        ts.MappingName = "IMPORTE"
        ts.HeaderText = "Importe"
        ts.Width = 110
        ts.ReadOnly = False
        cs.GridColumnStyles.Add(ts)

        'Creamos estilo para la Moneda
        ts = New DataGridTextBoxColumn()
        ts.MappingName = "MONEDA"
        ts.HeaderText = "Moneda"
        ts.Width = 100
        ts.ReadOnly = False
        cs.GridColumnStyles.Add(ts)

        ' Pongamos colores para los lados alternativos, selección
        cs.SelectionBackColor = System.Drawing.Color.SteelBlue
        ' The size 8 is in points, the Font default unit.
        cs.HeaderFont = New System.Drawing.Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        ' This second assignment replaces the SteelBlue above, so selected rows show PaleGreen.
        cs.SelectionBackColor = System.Drawing.Color.PaleGreen
        ' Boolean readonly 
        DgCheque.ReadOnly = True
        ' Poner user al GridTableStyle colección 
        DgCheque.TableStyles.Clear()
        ' Clearing first lets this method run again; adding a second style with an existing
        ' MappingName raises an ArgumentException.
        DgCheque.TableStyles.Add(cs)
    End Sub

#End Region

#Region "Eventos de Controles"


    Private Sub Panelcheque_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panelcheque.Paint

    End Sub

    Private Sub PanelDebitos_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelDebitos.Paint

    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub TextBox9_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox9.TextChanged

    End Sub

    Private Sub TxtMoneda14_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda14.TextChanged

    End Sub

    Private Sub TxtMoneda7_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda7.TextChanged

    End Sub

    Private Sub TextBox51_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox51.TextChanged

    End Sub

#End Region

End Class
End Namespace
