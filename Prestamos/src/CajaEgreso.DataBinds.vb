' Loads one cash egress record into this form and filters the keys typed into its entry fields.
' Both loaders fetch the record's rows through sentCajaEgreso.DsRecorrerDescripcion into
' dtDescripcion, bind the controls to that table, and choose association or personal loan columns
' by the association code. They then call DatosPrestamo, DecimalMoneda and CargarCheque and
' finally strip every binding, so the controls keep the loaded values but stop tracking the table.
' The KeyPress handlers share one pattern: keys outside an allowed set are swallowed, Enter moves
' focus to the next field, and '*' opens a Buscar_Tabla lookup whose result is read back from
' Campo_clave_tablas, Campo_numero_tablas and Campo_descripcion_tablas.
Namespace Prestamos
Partial Public Class CajaEgreso
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Holds the rows of the egress currently shown; each load replaces the reference with the
    ''' table returned by DsRecorrerDescripcion, and all bindings in this file point at it.
    ''' </summary>
    Dim dtDescripcion As DataTable
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    ''' <summary>
    ''' Removing the old bindings first matters because Binding add rejects a second binding on the
    ''' same control property, so a reload would fail without it. Called again at the end of each
    ''' loader, it detaches the controls so later edits are not written back into dtDescripcion.
    ''' </summary>
    Private Sub LimpiarDatabinds()
        Me.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        TextBox7.DataBindings.Clear()
        TextBox8.DataBindings.Clear()
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda4.DataBindings.Clear()
        Fecha1.DataBindings.Clear()
        Fecha2.DataBindings.Clear()
        Label4.DataBindings.Clear()
        Label7.DataBindings.Clear()
        Label9.DataBindings.Clear()
        Label11.DataBindings.Clear()
        Label18.DataBindings.Clear()
        Label19.DataBindings.Clear()
        Label20.DataBindings.Clear()
        Label15.DataBindings.Clear()
        Label16.DataBindings.Clear()
        Label17.DataBindings.Clear()
        Label34.DataBindings.Clear()
    End Sub
    ''' <summary>
    ''' Loads the egress selected in dtCodigo; the same steps appear in AsignarDataBindsBuscar, so a
    ''' change to one usually belongs in both.
    ''' </summary>
    Private Sub AsignarDataBinds()
        LimpiarDatabinds()
        ' Binding TextBox1's Tag to the current dtCodigo row puts that row's CODEGRESO on the
        ' control, and the next lookup reads the code from there. Tag and Text are separate
        ' properties, so binding Text again below does not clash.
        TextBox1.DataBindings.Add(New Binding("Tag", dtCodigo, "CODEGRESO"))
        dtDescripcion.Rows.Clear()
        ' Val turns the Tag into a number, so an empty Tag gives 0 rather than an error.
        dtDescripcion = sentCajaEgreso.DsRecorrerDescripcion(Val(TextBox1.Tag))
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMEGRESO"))
        TextBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCONCEPTO"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCONCEPTO"))
        Label4.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCONCEPTO"))
        TextBox3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODASOCIACION"))
        TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMASOCIACION"))
        Label7.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCRIPCIONASO"))
        Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAEGRESO"))
        Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAPROCESO"))
        TextBox5.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
        TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))
        Label11.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMONEDA"))
        TextBox8.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODFORCOBRO"))
        TextBox8.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMFORCOBRO"))
        Label34.DataBindings.Add(New Binding("Text", dtDescripcion, "DESFORCOBRO"))
        ' Runs after the currency code, number and description are bound and before the amount
        ' fields receive their values.
        DecimalMoneda()
        ' A nonzero association code selects the association loan columns (...ASO) with flag 0. A
        ' code of 0 selects the personal loan columns (...PER) with flag 1. For example,
        ' CODASOCIACION 5 takes the first branch, while 0 takes the second, where the order number
        ' box is blanked because no order column is bound.
        If Val(TextBox3.Tag) <> 0 Then
            TextBox4.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODPRESTAMOASO"))
            TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPRESTAMOASO"))
            TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "ORDENCOMPRANRO"))
            ' The order number Tag is reset to 0 in both branches; only its Text comes from the
            ' record.
            TextBox7.Tag = 0
            Label9.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAPRESTAMOASO"))
            DatosPrestamo(Val(TextBox4.Tag), 0)
        Else
            TextBox4.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODPRESTAMOPER"))
            TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPRESTAMOPER"))
            TextBox7.Text = ""
            TextBox7.Tag = 0
            Label9.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAPRESTAMOPER"))
            DatosPrestamo(Val(TextBox4.Tag), 1)
        End If
        ' With no loan code, the loan detail labels are hidden. This method only hides them and
        ' never shows them again.
        If Val(TextBox4.Tag) = 0 Then
            Me.Label24.Visible = False
            Me.Label25.Visible = False
            Me.Label28.Visible = False
            Me.Label26.Visible = False
            Me.Label30.Visible = False
            Me.Label45.Visible = False
            Me.Label47.Visible = False
            Me.Label49.Visible = False
            Me.Label21.Visible = False
            Me.Label22.Visible = False
            Me.Label23.Visible = False
            Me.Label27.Visible = False
            Me.Label29.Visible = False
            Me.Label41.Visible = False
            Me.Label42.Visible = False
            Me.Label43.Visible = False
            Me.Label44.Visible = False
            Me.Label48.Visible = False
            Me.Label46.Visible = False
        End If
        TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "OBSERVACION"))
        TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION1"))
        TxtMoneda2.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION2"))
        TxtMoneda3.DataBindings.Add(New Binding("Text", dtDescripcion, "IMPORTE"))
        TxtMoneda4.DataBindings.Add(New Binding("Text", dtDescripcion, "RETENCION"))
        ' Each currency box passes its freshly bound text through its own TextoSQL, so this must
        ' follow the bindings above or it would work on the previous record's text.
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TxtMoneda4.TextoSQL(TxtMoneda4.Text)
        ' CargarCheque runs while the bindings are still live, before LimpiarDatabinds detaches
        ' everything.
        CargarCheque()
        LimpiarDatabinds()
    End Sub
    ''' <summary>
    ''' Same sequence as AsignarDataBinds, but the egress code comes from parametro instead of
    ''' dtCodigo. TextBox1's Tag is not rebound here, so it keeps whatever value it held before.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)
        LimpiarDatabinds()
        ' Clear empties the whole current table before the reference is replaced by the new lookup
        ' result.
        dtDescripcion.Clear()
        dtDescripcion = sentCajaEgreso.DsRecorrerDescripcion(parametro)
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMEGRESO"))
        TextBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCONCEPTO"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCONCEPTO"))
        Label4.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCONCEPTO"))
        TextBox3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODASOCIACION"))
        TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMASOCIACION"))
        Label7.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCRIPCIONASO"))
        Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAEGRESO"))
        Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAPROCESO"))
        TextBox5.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
        TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))
        Label11.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMONEDA"))
        TextBox8.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODFORCOBRO"))
        TextBox8.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMFORCOBRO"))
        Label34.DataBindings.Add(New Binding("Text", dtDescripcion, "DESFORCOBRO"))
        DecimalMoneda()
        If Val(TextBox3.Tag) <> 0 Then
            TextBox4.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODPRESTAMOASO"))
            TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPRESTAMOASO"))
            TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "ORDENCOMPRANRO"))
            TextBox7.Tag = 0
            Label9.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAPRESTAMOASO"))
            DatosPrestamo(Val(TextBox4.Tag), 0)
        Else
            TextBox4.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODPRESTAMOPER"))
            TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPRESTAMOPER"))
            TextBox7.Text = ""
            TextBox7.Tag = 0
            Label9.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAPRESTAMOPER"))
            DatosPrestamo(Val(TextBox4.Tag), 1)
        End If
        If Val(TextBox4.Tag) = 0 Then
            Me.Label24.Visible = False
            Me.Label25.Visible = False
            Me.Label28.Visible = False
            Me.Label26.Visible = False
            Me.Label30.Visible = False
            Me.Label45.Visible = False
            Me.Label47.Visible = False
            Me.Label49.Visible = False
            Me.Label21.Visible = False
            Me.Label22.Visible = False
            Me.Label23.Visible = False
            Me.Label27.Visible = False
            Me.Label29.Visible = False
            Me.Label41.Visible = False
            Me.Label42.Visible = False
            Me.Label43.Visible = False
            Me.Label44.Visible = False
            Me.Label48.Visible = False
            Me.Label46.Visible = False
        End If
        TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "OBSERVACION"))
        TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION1"))
        TxtMoneda2.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION2"))
        TxtMoneda3.DataBindings.Add(New Binding("Text", dtDescripcion, "IMPORTE"))
        TxtMoneda4.DataBindings.Add(New Binding("Text", dtDescripcion, "RETENCION"))
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TxtMoneda4.TextoSQL(TxtMoneda4.Text)
        CargarCheque()
        LimpiarDatabinds()
    End Sub
    ''' <summary>
    ''' Accepts only digits, backspace (8) and Enter. For example, typing 'a' gives InStr 0, so
    ''' tecla becomes 0 and the key is marked handled and dropped. Enter is let through after moving
    ''' focus to TextBox2.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim tecla As Short
        Dim Cadena As String
        Cadena = "0123456789" & Chr(8) & vbCr
        tecla = Asc(e.KeyChar)
        If InStr(Cadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then
                TextBox2.Focus()
            End If
        End If
        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' The allowed set comes from the shared StringCadena, so '*' only triggers the lookup if that
    ''' set contains it. The lookup key is always swallowed afterwards, so '*' never lands in the
    ''' box.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then
                Fecha1.Focus()
            End If
            If tecla = 42 Then
                ' Searches concepts with TIPOCONCEPTO 1. The filter ends with an open 'CODEMPRESA
                ' = ' comparison that is handed to Buscar_Tabla as it stands.
                Call Buscar_Tabla("PRESTAMOCAJACONCEPTO", "DESCONCEPTO", "CODCONCEPTO", " NUMCONCEPTO", "Buscar Concepto", " TIPOCONCEPTO = 1  AND CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
                ' A key of 0 means nothing was chosen, so the current code, number and description
                ' are left unchanged.
                If Val(Campo_clave_tablas) <> 0 Then
                    TextBox2.Tag = Campo_clave_tablas
                    TextBox2.Text = Campo_numero_tablas
                    Label4.Text = Campo_descripcion_tablas
                End If
                tecla = 0
            End If
        End If
        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Same pattern for the association field: Enter goes to the order number box, and '*' searches
    ''' associations not marked ELIMINADO.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then
                TextBox7.Focus()
            End If
            If tecla = 42 Then
                Call Buscar_Tabla("ASOCIACION", "DESCRIPCION", "CODASOCIACION", "NUMASOCIACION", "Buscar Asociación", "ELIMINADO = 0 AND CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
                If Val(Campo_clave_tablas) <> 0 Then
                    TextBox3.Tag = Campo_clave_tablas
                    TextBox3.Text = Campo_numero_tablas
                    Label7.Text = Campo_descripcion_tablas
                End If
                tecla = 0
            End If
        End If
        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Enter goes to the payment method box. Any other allowed key, including '*', first checks
    ''' whether the selected concept allows loan delivery when cmdGrabar is enabled. For example, a
    ''' concept whose PIDENROPRESTAMO is NULL gives 0 through ISNULL, so the message is shown, tecla
    ''' becomes 0 and the '*' lookup below is skipped. When cmdGrabar is disabled, no check is made.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then
                TextBox8.Focus()
            ElseIf Me.cmdGrabar.Enabled = True Then
                Dim consulta As String = funcion.Descripcion_Tabla("ISNULL(PIDENROPRESTAMO,0)", "PRESTAMOCAJACONCEPTO", "CODCONCEPTO", Val(TextBox2.Tag), EmpCodigo)
                If Val(consulta) = 0 Then
                    Call Mensaje("El concepto no es para entrega de Préstamo", Me.WinPopup1)
                    tecla = 0
                End If
            End If
            If tecla = 42 Then
                ' A filled association box searches association loans with capital and interest
                ' both above zero, belonging to the association in TextBox3's Tag, not deleted,
                ' and not yet referenced by a non-deleted egress. It also applies a fixed
                ' creation-date cutoff and shows order number and delivery date columns.
                If TextBox3.Text.Trim() <> "" Then
                    Call Buscar_Tabla("ASOCIACIONPRESTAMOCAB P, ASOCIACIONSOCIOS S", "RTRIM(S.APELLIDO) + ' ' + RTRIM(S.NOMBRE)", "P.CODPRESTAMO", "CONVERT(VARCHAR(25),P.NUMPRESTAMO)", "Buscar Préstamo", " P.CODSOCIO = S.CODSOCIO AND P.SALDOCAPITAL > 0 AND P.SALDOINTERES > 0 AND P.CODASOCIACION = " & Val(TextBox3.Tag) & " AND P.ELIMINADO = 0 AND (SELECT COUNT(CODPRESTAMOASO) FROM PRESTAMOCAJAEGRESO WHERE CODPRESTAMOASO = P.CODPRESTAMO AND ELIMINADO = 0) = 0 AND P.FECGRA > CAST('22/06/2007 00:00:000' AS DATETIME) AND P.CODEMPRESA = ", "", "", "CONVERT(VARCHAR(20),P.ORDENCOMPRANRO) ", "Nro de Orden", "CONVERT(VARCHAR(10), P.FECHAENTREGA, 103)", "Fecha de Entrega", "", "", "", "", "")
                Else
                    ' With no association, it searches personal loans joined to their client, with
                    ' the same balance and not-yet-used conditions, and adds only a delivery date
                    ' column.
                    Call Buscar_Tabla("PRESTAMOCABECERA P, PRESTAMOCLIENTE S ", "RTRIM(S.APELLIDO) + ' ' + RTRIM(S.NOMBRE)", "P.CODPRESTAMO", "CONVERT(VARCHAR(25),P.NUMPRESTAMO)", "Buscar Préstamo", "P.CODCLIENTE = S.CODCLIENTE AND P.SALDOCAPITAL > 0 AND P.SALDOINTERES > 0 AND (SELECT COUNT(CODPRESTAMOPER) FROM PRESTAMOCAJAEGRESO WHERE CODPRESTAMOPER = P.CODPRESTAMO AND ELIMINADO = 0) = 0 AND P.ELIMINADO = 0 AND P.CODEMPRESA = ", "", "", "CONVERT(VARCHAR(10), P.FECHAENTREGA, 103)", "Fecha de Entrega", "", "", "", "", "", "", "")
                End If
                ' Only the loan code and number are copied back; no description label is set for
                ' the loan here.
                If Val(Campo_clave_tablas) <> 0 Then
                    TextBox4.Tag = Campo_clave_tablas
                    TextBox4.Text = Campo_numero_tablas
                End If
                tecla = 0
            End If
        End If
        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Enter goes to the first currency amount. The currency lookup opens only while the box is
    ''' editable, so a read-only currency cannot be changed through '*'.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then
                TxtMoneda1.Focus()
            End If
            If tecla = 42 And TextBox5.ReadOnly = False Then
                Call Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
                If Val(Campo_clave_tablas) <> 0 Then
                    TextBox5.Tag = Campo_clave_tablas
                    TextBox5.Text = Campo_numero_tablas
                    Label11.Text = Campo_descripcion_tablas
                End If
                tecla = 0
            End If
        End If
        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Enter decides where entry continues from the payment method code: any code other than "CHE"
    ''' after trimming sends focus to cmdGrabar. "CHE" swaps Panel2 for Panel1 and focuses TextBox10
    ''' instead. Unlike the other handlers, this one always swallows Enter, so it is never passed on
    ''' to the box.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then
                If Me.TextBox8.Text.Trim <> "CHE" Then
                    Me.cmdGrabar.Focus()
                Else
                    Me.Panel2.Visible = False
                    Me.Panel1.Visible = True
                    Me.TextBox10.Focus()
                End If
                tecla = 0
            End If
        End If
        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub
End Class
End Namespace
