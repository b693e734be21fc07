' Handles keyboard navigation, field validation and shortcut-button highlighting for the
' association editing form. Up and Down arrow KeyDown handlers move focus along fixed chains of
' fields and mark the key as handled. Validated handlers pass each entered code, with table and
' column names and the company code Principal.EmpCodigo, to helper routines on Principal.funcion
' and show the returned text through Principal.Mensaje. The account fields keep the looked-up key
' in their Tag and fill a description label, but they reset or describe only while cmdGrabar is
' enabled. A VisibleChanged handler bolds the shortcut button of each visible panel and sets the
' others to regular.
Namespace Prestamos
Partial Public Class Asociacion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shortcut buttons declared WithEvents so handlers can bind to them; Panel_VisibleChanged
    ''' switches their font between bold and regular according to which panel is showing.
    ''' </summary>
    Friend WithEvents cmdIdentificacion As System.Windows.Forms.Button
    Friend WithEvents cmdObservacion As System.Windows.Forms.Button
    Friend WithEvents cmdVistaPrevia As System.Windows.Forms.Button
    Friend WithEvents cmdUbicacion As System.Windows.Forms.Button
    ''' <summary>
    ''' Panel5's visibility decides whether cmdContabilidad is drawn bold in Panel_VisibleChanged.
    ''' </summary>
    Friend WithEvents Panel5 As System.Windows.Forms.Panel

#Region "Condiciones para pasar de 1 textbox a otro"


    ''''''''''' Datos Generales ''''''''''''''''''''
    
    Private Sub TextBox9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox9.KeyDown
        ' Each KeyDown handler follows the same pattern: Up and Down move focus to a fixed
        ' neighbour, and setting e.Handled keeps the arrow key from also reaching the control's
        ' own processing. Other keys fall through untouched. Here the order runs TextBox12,
        ' TextBox9, TextBox10, TextBox11, then TextBox4.
        Select Case e.KeyCode
            Case Keys.Up
                TextBox12.Focus() : e.Handled = True
            Case Keys.Down
                TextBox10.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TextBox10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox10.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox9.Focus() : e.Handled = True
            Case Keys.Down
                TextBox11.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TextBox11_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox11.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox10.Focus() : e.Handled = True
            Case Keys.Down
                ' Down leaves the general-data chain for TextBox4, which is also the field reached
                ' by pressing Up in TextBox17.
                TextBox4.Focus() : e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' The three date fields form a small loop through TextBox5: Up from Fecha1 and Down from
    ''' Fecha3 both land on TextBox5.
    ''' </summary>
    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus() : e.Handled = True
            Case Keys.Down
                Fecha2.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha1.Focus() : e.Handled = True
            Case Keys.Down
                Fecha3.Focus() : e.Handled = True
        End Select
    End Sub


    Private Sub Fecha3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha2.Focus() : e.Handled = True
            Case Keys.Down
                TextBox5.Focus() : e.Handled = True
        End Select
    End Sub


    ''' <summary>
    ''' TextBox17 sits between TextBox4 above and TextBox6 below in the arrow order.
    ''' </summary>
    Private Sub TextBox17_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox17.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus() : e.Handled = True
            Case Keys.Down
                TextBox6.Focus() : e.Handled = True
        End Select
    End Sub


    ''' <summary>
    ''' Up from TextBox12 goes to TextBox8, so TextBox12 is the entry point of the TextBox9 to
    ''' TextBox11 chain from above.
    ''' </summary>
    Private Sub TextBox12_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox12.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox8.Focus() : e.Handled = True
            Case Keys.Down
                TextBox9.Focus() : e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Arrow order in this group is TxtMoneda5, TextBox16, TextBox13, TextBox14, then TextBox3.
    ''' </summary>
    Private Sub TextBox13_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox13.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox16.Focus() : e.Handled = True
            Case Keys.Down
                TextBox14.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TextBox14_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox14.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox13.Focus() : e.Handled = True
            Case Keys.Down
                ' Down from TextBox14 reaches TextBox3, which is also where Up from TxtMoneda1
                ' leads, so TextBox3 sits between the two groups.
                TextBox3.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TextBox16_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox16.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda5.Focus() : e.Handled = True
            Case Keys.Down
                TextBox13.Focus() : e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' TxtMoneda1 to TxtMoneda5 form a straight chain; Down from TxtMoneda5 continues into
    ''' TextBox16.
    ''' </summary>
    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus() : e.Handled = True
            Case Keys.Down
                TxtMoneda2.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda1.Focus() : e.Handled = True
            Case Keys.Down
                TxtMoneda3.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda2.Focus() : e.Handled = True
            Case Keys.Down
                TxtMoneda4.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda3.Focus() : e.Handled = True
            Case Keys.Down
                TxtMoneda5.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda4.Focus() : e.Handled = True
            Case Keys.Down
                TextBox16.Focus() : e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' TxtConta2 to TxtConta7 form a closed ring: Up from TxtConta2 wraps to TxtConta7 and Down
    ''' from TxtConta7 wraps back to TxtConta2.
    ''' </summary>
    Private Sub TxtConta2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConta2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtConta7.Focus() : e.Handled = True
            Case Keys.Down
                TxtConta3.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TxtConta3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConta3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtConta2.Focus() : e.Handled = True
            Case Keys.Down
                TxtConta4.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TxtConta4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConta4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtConta3.Focus() : e.Handled = True
            Case Keys.Down
                TxtConta5.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TxtConta5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConta5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtConta4.Focus() : e.Handled = True
            Case Keys.Down
                TxtConta6.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TxtConta6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConta6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtConta5.Focus() : e.Handled = True
            Case Keys.Down
                TxtConta7.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TxtConta7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConta7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtConta6.Focus() : e.Handled = True
            Case Keys.Down
                ' Because the ring wraps here, arrow keys inside the account fields never lead to
                ' TextBox20, even though Up from TextBox20 enters the ring at TxtConta7.
                TxtConta2.Focus() : e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Up enters the account ring at TxtConta7; Down goes to TextBox1.
    ''' </summary>
    Private Sub TextBox20_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox20.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtConta7.Focus() : e.Handled = True
            Case Keys.Down
                TextBox1.Focus() : e.Handled = True
        End Select
    End Sub

#End Region

#Region "Validacion de determinados textbox"


    ''''''''''' Datos Generales '''''''''''''''''''''

    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        ' The helper gets the save button, the code box, TextBox2, the key column and table, and
        ' company code. The column argument is built as the single text "ELIMINADO = 0 AND
        ' NUMASOCIACION", so a filter on the ELIMINADO column travels in front of the number
        ' column name. Whatever text the helper returns is shown through Principal.Mensaje.
        Principal.Mensaje(Principal.funcion.crear_validated_codigo(Me.cmdGrabar, Me.TextBox1, Me.TextBox2, "CODASOCIACION", "ASOCIACION", "ELIMINADO = 0" & " AND " & "NUMASOCIACION", Principal.EmpCodigo), Nothing)
    End Sub

    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        ' Same call shape is used for every dependent lookup below: save button, entered code box,
        ' the label that shows the description, then code column, table, description column,
        ' number column and company code. Here TextBox3 is checked against MONEDA and its
        ' description goes to Label16.
        Principal.Mensaje(Principal.funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox3, Me.Label16, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", Principal.EmpCodigo), Nothing)
    End Sub

    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        ' TextBox6 is checked against DEPARTAMENTO, with the description in Label51.
        Principal.Mensaje(Principal.funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox6, Me.Label51, "CODDEPARTAMENTO", "DEPARTAMENTO", "DESDEPARTAMENTO", "NUMDEPARTAMENTO", Principal.EmpCodigo), Nothing)
    End Sub

    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        ' TextBox7 is checked against CIUDAD, with the description in Label52.
        Principal.Mensaje(Principal.funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox7, Me.Label52, "CODCIUDAD", "CIUDAD", "DESCIUDAD", "NUMCIUDAD", Principal.EmpCodigo), Nothing)
    End Sub


    Private Sub TextBox8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.Validated
        ' TextBox8 is checked against ZONA, with the description in Label54.
        Principal.Mensaje(Principal.funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox8, Me.Label54, "CODZONA", "ZONA", "DESZONA", "NUMZONA", Principal.EmpCodigo), Nothing)
    End Sub

    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated

        ' The date control carries its own validation message, which is passed straight to
        ' Principal.Mensaje.
        Principal.Mensaje(Fecha1.Mensaje, Nothing)

        ' Only the first date defaults: if Fecha1 is left empty its text becomes today's date,
        ' while empty Fecha2 and Fecha3 stay empty.
        If Fecha1.FechaCadena = "" Then Fecha1.Text = Today

    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Principal.Mensaje(Fecha2.Mensaje, Nothing)
    End Sub

    Private Sub Fecha3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha3.Validated
        Principal.Mensaje(Fecha3.Mensaje, Nothing)
    End Sub

    Private Sub TextBox13_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox13.Validated
        ' TextBox13 is checked against COBRADOR, with the description in Label14.
        Principal.Mensaje(Principal.funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox13, Me.Label14, "CODCOBRADOR", "COBRADOR", "DESCOBRADOR", "NUMCOBRADOR", Principal.EmpCodigo), Nothing)
    End Sub

    Private Sub TextBox14_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox14.Validated
        ' TextBox14 is checked against VENDEDOR, with the description in Label21.
        Principal.Mensaje(Principal.funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox14, Me.Label21, "CODVENDEDOR", "VENDEDOR", "DESVENDEDOR", "NUMVENDEDOR", Principal.EmpCodigo), Nothing)
    End Sub


#End Region

#Region "Validaciones de las tablas dependientes"


#Region "PLAN DE CUENTAS"

    Private Sub TxtConta2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta2.Validated
        ' Validar_Tabla looks up the account by NUMPLANCUENTA using the control's Cuenta value,
        ' and the result is stored in Tag. This lookup runs every time, even when cmdGrabar is
        ' disabled, so Tag always reflects the latest entry.
        TxtConta2.Tag = Principal.funcion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta2.Cuenta, Principal.EmpCodigo)
        ' Resetting, messaging and filling the label happen only while the save button is enabled;
        ' otherwise the stored Tag is left as the only effect.
        If cmdGrabar.Enabled Then
            ' A Tag of 0 is treated as "not found": the field is reset, its label (Label41)
            ' cleared and the message "Código no existe" shown.
            If TxtConta2.Tag = 0 Then
                TxtConta2.Reset = True : Label41.Text = "" : Principal.Mensaje("Código no existe", Nothing)
            Else
                ' On a match the text is rewritten from Cuenta, and the description is then
                ' fetched by CODPLANCUENTA equal to Tag. For example, if the entered account
                ' matches the row whose CODPLANCUENTA is 57, Tag becomes 57 and Label41 shows that
                ' row's DESPLANCUENTA.
                TxtConta2.SetText(TxtConta2.Cuenta)
                Label41.Text = Principal.funcion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", TxtConta2.Tag, Principal.EmpCodigo)

            End If
        End If
    End Sub

    Private Sub TxtConta3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta3.Validated
        ' Same lookup as TxtConta2, with Label34 as the description label.
        TxtConta3.Tag = Principal.funcion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta3.Cuenta, Principal.EmpCodigo)
        If cmdGrabar.Enabled Then
            If TxtConta3.Tag = 0 Then
                TxtConta3.Reset = True : Label34.Text = "" : Principal.Mensaje("Código no existe", Nothing)
            Else
                TxtConta3.SetText(TxtConta3.Cuenta)
                Label34.Text = Principal.funcion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", TxtConta3.Tag, Principal.EmpCodigo)
            End If
        End If
    End Sub

    Private Sub TxtConta4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta4.Validated
        ' Same lookup as TxtConta2, with Label46 as the description label.
        TxtConta4.Tag = Principal.funcion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta4.Cuenta, Principal.EmpCodigo)
        If cmdGrabar.Enabled Then
            If TxtConta4.Tag = 0 Then
                TxtConta4.Reset = True : Label46.Text = "" : Principal.Mensaje("Código no existe", Nothing)
            Else
                TxtConta4.SetText(TxtConta4.Cuenta)
                Label46.Text = Principal.funcion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", TxtConta4.Tag, Principal.EmpCodigo)
            End If
        End If
    End Sub

    Private Sub TxtConta5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta5.Validated
        ' Same lookup as TxtConta2, with Label24 as the description label.
        TxtConta5.Tag = Principal.funcion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta5.Cuenta, Principal.EmpCodigo)
        If cmdGrabar.Enabled Then
            If TxtConta5.Tag = 0 Then
                TxtConta5.Reset = True : Label24.Text = "" : Principal.Mensaje("Código no existe", Nothing)
            Else
                TxtConta5.SetText(TxtConta5.Cuenta)
                Label24.Text = Principal.funcion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", TxtConta5.Tag, Principal.EmpCodigo)
            End If
        End If
    End Sub

    Private Sub TxtConta6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta6.Validated
        ' Same lookup as TxtConta2, with Label25 as the description label.
        TxtConta6.Tag = Principal.funcion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta6.Cuenta, Principal.EmpCodigo)
        If cmdGrabar.Enabled Then
            If TxtConta6.Tag = 0 Then
                TxtConta6.Reset = True : Label25.Text = "" : Principal.Mensaje("Código no existe", Nothing)
            Else
                TxtConta6.SetText(TxtConta6.Cuenta)
                Label25.Text = Principal.funcion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", TxtConta6.Tag, Principal.EmpCodigo)
            End If
        End If
    End Sub

    Private Sub TxtConta7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta7.Validated
        ' Same lookup as TxtConta2, with Label43 as the description label.
        TxtConta7.Tag = Principal.funcion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta7.Cuenta, Principal.EmpCodigo)
        If cmdGrabar.Enabled Then
            If TxtConta7.Tag = 0 Then
                TxtConta7.Reset = True : Label43.Text = "" : Principal.Mensaje("Código no existe", Nothing)
            Else
                TxtConta7.SetText(TxtConta7.Cuenta)
                Label43.Text = Principal.funcion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", TxtConta7.Tag, Principal.EmpCodigo)
            End If
        End If
    End Sub

#End Region

#End Region

#Region "Efectos en los accesos rápidos"

    ''' <summary>
    ''' Bound only to Panel3.VisibleChanged, yet it checks all six panels. The pairs are Panel0 to
    ''' cmdVistaPrevia, Panel1 to cmdIdentificacion, Panel2 to cmdUbicacion, Panel3 to cmdPrestamos,
    ''' Panel4 to cmdObservacion and Panel5 to cmdContabilidad. Every button gets a newly created
    ''' 8-point Microsoft Sans Serif font on each call, bold when its panel is visible and regular
    ''' otherwise. Visibility changes of the other panels do not run this handler on their own.
    ''' </summary>
    Private Sub Panel_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel3.VisibleChanged
        If Panel0.Visible Then
            cmdVistaPrevia.Font = New Drawing.Font("Microsoft Sans Serif", 8, Drawing.FontStyle.Bold)
        Else
            cmdVistaPrevia.Font = New Drawing.Font("Microsoft Sans Serif", 8, Drawing.FontStyle.Regular)
        End If
        If Panel1.Visible Then
            cmdIdentificacion.Font = New Drawing.Font("Microsoft Sans Serif", 8, Drawing.FontStyle.Bold)
        Else
            cmdIdentificacion.Font = New Drawing.Font("Microsoft Sans Serif", 8, Drawing.FontStyle.Regular)
        End If

        If Panel2.Visible Then
            cmdUbicacion.Font = New Drawing.Font("Microsoft Sans Serif", 8, Drawing.FontStyle.Bold)
        Else
            cmdUbicacion.Font = New Drawing.Font("Microsoft Sans Serif", 8, Drawing.FontStyle.Regular)
        End If
        If Panel3.Visible Then
            cmdPrestamos.Font = New Drawing.Font("Microsoft Sans Serif", 8, Drawing.FontStyle.Bold)
        Else
            cmdPrestamos.Font = New Drawing.Font("Microsoft Sans Serif", 8, Drawing.FontStyle.Regular)
        End If
        If Panel4.Visible Then
            cmdObservacion.Font = New Drawing.Font("Microsoft Sans Serif", 8, Drawing.FontStyle.Bold)
        Else
            cmdObservacion.Font = New Drawing.Font("Microsoft Sans Serif", 8, Drawing.FontStyle.Regular)
        End If

        ' Panel5 and cmdContabilidad follow the same rule; Panel5 is the field declared at the top
        ' of this file.
        If Panel5.Visible Then
            cmdContabilidad.Font = New Drawing.Font("Microsoft Sans Serif", 8, Drawing.FontStyle.Bold)
        Else
            cmdContabilidad.Font = New Drawing.Font("Microsoft Sans Serif", 8, Drawing.FontStyle.Regular)
        End If
    End Sub

#End Region

End Class
End Namespace
