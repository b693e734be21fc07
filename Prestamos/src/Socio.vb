' Form for entering a member record, with fields split across six panels that are shown one at a
' time and picked with a row of buttons. When a code field loses focus, a Validated handler passes
' table and column names, the field, its paired label, cmdGrabar and EmpCodigo to a shared funcion
' helper. Any string the helper returns is shown through Mensaje. Arrow keys move focus along a
' fixed chain of fields. The button whose panel is visible is shown in bold.
Namespace Prestamos
Partial Public Class Socio
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Passed to every funcion validation call, and read directly by TextBox24_Validated to decide
    ''' whether the duplicate check runs.
    ''' </summary>
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents cmdIdentificacion As System.Windows.Forms.Button
    Friend WithEvents cmdVistaPrevia As System.Windows.Forms.Button
    Friend WithEvents cmdUbicacion As System.Windows.Forms.Button
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents cmdObservacion As System.Windows.Forms.Button
    Friend WithEvents cmdConyuge As System.Windows.Forms.Button
    Friend WithEvents cmdLaborales As System.Windows.Forms.Button
    ''' <summary>
    ''' The three Fecha controls each expose a Mensaje string and a FechaCadena value, which the
    ''' Validated handlers below read.
    ''' </summary>
    Friend WithEvents Fecha3 As Fecha.Fecha
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Fecha2 As Fecha.Fecha
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Fecha1 As Fecha.Fecha
    Friend WithEvents Panel0 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents TextBox23 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox24 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Up and Down walk the chain TextBox5, TextBox23, TextBox24, Fecha1. Setting e.Handled keeps
    ''' the arrow key from also acting inside the text box.
    ''' </summary>
    Private Sub TextBox23_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox23.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox24.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox24_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox24.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox23.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Dim RetornoVal As String
        ' The filter argument ends in a bare column name, the same shape used by the lookups
        ' below. Here it also excludes rows with ELIMINADO set.
        RetornoVal = funcion.crear_validated_codigo(cmdGrabar, TextBox1, TextBox2, "CODSOCIO", "ASOCIACIONSOCIOS", "ELIMINADO = 0 AND NUMSOCIO", EmpCodigo)
        Mensaje(RetornoVal)
    End Sub
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        ' The control's message is shown first. An empty date is then replaced with today's date,
        ' so a start date is never left blank.
        Mensaje(Fecha1.Mensaje)
        If Fecha1.FechaCadena = "" Then
            Fecha1.Text = Today
        End If
    End Sub
    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje)
    End Sub
    Private Sub Fecha3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha3.Validated
        Mensaje(Fecha3.Mensaje)
    End Sub
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        Dim RetornoVal As String
        ' Each dependent lookup uses the same argument order: code column, table, description
        ' column, key column, company code. Label8 is the label paired with TextBox4.
        RetornoVal = funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox4, Label8, "CODNACIONALIDAD", "NACIONALIDAD", "DESNACIONALIDAD", "NUMNACIONALIDAD", EmpCodigo)
        Mensaje(RetornoVal)
    End Sub
    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        Dim RetornoVal As String
        RetornoVal = funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox5, Label10, "CODCIVIL", "ESTADOCIVIL", "DESCIVIL", "NUMCIVIL", EmpCodigo)
        Mensaje(RetornoVal)
    End Sub
    Private Sub TextBox23_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox23.Validated
        Dim RetornoVal As String
        ' Unlike the other dependent lookups, the association lookup adds ELIMINADO = 0, so
        ' deleted associations are filtered out.
        RetornoVal = funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox23, Label23, "CODASOCIACION", "ASOCIACION", "DESCRIPCION", "ELIMINADO = 0 AND NUMASOCIACION", EmpCodigo)
        Mensaje(RetornoVal)
    End Sub
    Private Sub TextBox12_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox12.Validated
        Dim RetornoVal As String
        RetornoVal = funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox12, Label32, "CODCARGO", "CARGO", "DESCARGO", "NUMCARGO", EmpCodigo)
        Mensaje(RetornoVal)
    End Sub
    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        Dim RetornoVal As String
        RetornoVal = funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox7, Label13, "CODDEPARTAMENTO", "DEPARTAMENTO", "DESDEPARTAMENTO", "NUMDEPARTAMENTO", EmpCodigo)
        Mensaje(RetornoVal)
    End Sub
    Private Sub TextBox8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.Validated
        Dim RetornoVal As String
        RetornoVal = funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox8, Label15, "CODCIUDAD", "CIUDAD", "DESCIUDAD", "NUMCIUDAD", EmpCodigo)
        Mensaje(RetornoVal)
    End Sub
    Private Sub TextBox9_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.Validated
        Dim RetornoVal As String
        RetornoVal = funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox9, Label19, "CODZONA", "ZONA", "DESZONA", "NUMZONA", EmpCodigo)
        Mensaje(RetornoVal)
    End Sub
    Private Sub TextBox24_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox24.Validated
        ' The duplicate check only runs while cmdGrabar is enabled and the field is not empty.
        ' Otherwise nothing happens.
        If cmdGrabar.Enabled Then
            'Socio
            If TextBox24.Text <> "" Then
                ' The filter limits the search to the association in TextBox23.Tag and excludes
                ' the member being edited. For example, a Tag of "3" and a member "O'B" give
                ' CODASOCIACION = 3 AND NUMSOCIO <> 'O''B' AND CODIGO. Doubling the quote keeps it
                ' from closing the literal. Val turns an empty or non-numeric Tag into 0.
                If funcion.Validar_Tabla_cod_string("CODSOCIO", "ASOCIACIONSOCIOS", "CODASOCIACION = " & Val(TextBox23.Tag) & " AND NUMSOCIO <> '" & TextBox1.Text.Replace("'", "''") & "' AND CODIGO", TextBox24.Text, EmpCodigo) Then
                    ' A match means another member of the same association already uses this
                    ' number. The field is cleared and focus returns to it.
                    Mensaje("Este número pertenece a otro Socio")
                    TextBox24.Text = ""
                    TextBox24.Focus()
                    TextBox24.Focus()
                Else

                End If
            End If
        Else

        End If
    End Sub

    ''' <summary>
    ''' Shared and read-only, so one pair of Font objects serves every instance of the form. No new
    ''' font is created on each panel switch.
    ''' </summary>
    Private Shared ReadOnly FuenteBotonNegrita As New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
    Private Shared ReadOnly FuenteBotonNormal As New Font("Microsoft Sans Serif", 8, FontStyle.Regular)

    ''' <summary>
    ''' One handler serves all six panels. On every change it recomputes every button's font from
    ''' current visibility, so a hide and a show arriving in either order still end with only the
    ''' visible panel's button in bold.
    ''' </summary>
    Private Sub Panel_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel0.VisibleChanged, Panel5.VisibleChanged, Panel4.VisibleChanged, Panel3.VisibleChanged, Panel2.VisibleChanged, Panel1.VisibleChanged
        If Panel0.Visible Then
            cmdVistaPrevia.Font = FuenteBotonNegrita
        Else
            cmdVistaPrevia.Font = FuenteBotonNormal
        End If
        If Panel1.Visible Then
            cmdIdentificacion.Font = FuenteBotonNegrita
        Else
            cmdIdentificacion.Font = FuenteBotonNormal
        End If
        If Panel2.Visible Then
            cmdUbicacion.Font = FuenteBotonNegrita
        Else
            cmdUbicacion.Font = FuenteBotonNormal
        End If
        If Panel3.Visible Then
            cmdLaborales.Font = FuenteBotonNegrita
        Else
            cmdLaborales.Font = FuenteBotonNormal
        End If
        If Panel4.Visible Then
            cmdObservacion.Font = FuenteBotonNegrita
        Else
            cmdObservacion.Font = FuenteBotonNormal
        End If
        ' Panel5 pairs with cmdConyuge and Panel4 with cmdObservacion, so panel numbers do not
        ' follow the button layout order.
        If Panel5.Visible Then
            cmdConyuge.Font = FuenteBotonNegrita
        Else
            cmdConyuge.Font = FuenteBotonNormal
        End If
    End Sub
End Class
End Namespace
