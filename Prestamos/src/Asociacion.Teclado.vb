' Handles keyboard input for the Asociacion form. KeyPress handlers filter each typed character
' against the shared StringCadena set and move focus along a fixed Enter order. On an asterisk,
' some handlers open a lookup through Buscar_Tabla and read the result from the shared fields
' Campo_clave_tablas, Campo_numero_tablas and Campo_descripcion_tablas right after the call. Some
' Enter handlers switch which of Panel0 to Panel5 is visible before moving focus, so data entry
' walks from panel to panel and ends on cmdGrabar. KeyDown handlers send the Up and Down arrow
' keys to neighbouring fields.
Imports System.data.sqlclient
Imports Proyecto_Prestamos.Funciones.Funciones
Imports Proyecto_Prestamos.Sistema.SistemaWin
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine

Namespace Prestamos
Partial Public Class Asociacion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Enter in TextBox5 ends the date group. It leaves only Panel2 visible and continues at
    ''' TextBox17, which leads through TextBox6, TextBox7, TextBox8, TextBox12, TextBox9, TextBox10
    ''' and TextBox11 to TextBox4.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        ' Asc turns the key into its character code stored in a Short, so the tests below compare
        ' plain numbers: 13 for Enter and 42 for the asterisk. Chr turns it back into a character
        ' for the search in StringCadena.
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' InStr returns 0 when the character does not occur in StringCadena, and KeyAscii is then
        ' set to 0 to mark the key for rejection. Enter and the asterisk are tested only in the
        ' Else branch, so they act only when StringCadena contains them.
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                ' All six panels are set explicitly so that exactly one stays visible. Visibility
                ' is changed before Focus because a control inside a hidden panel cannot take the
                ' focus.
                Panel0.Visible = False
                Panel1.Visible = False
                Panel2.Visible = True
                Panel3.Visible = False
                Panel4.Visible = False
                Panel5.Visible = False
                TextBox17.Focus()
            End If
        End If
        ' KeyAscii is 0 either for a rejected character or after an asterisk lookup. Setting
        ' e.Handled keeps that key out of the text box. Enter leaves KeyAscii at 13, so it is not
        ' marked handled.
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox7.Focus()
            End If

            If KeyAscii = 42 Then
                ' Buscar_Tabla receives the table DEPARTAMENTO, its description, key and number
                ' columns, and the window title; the trailing arguments are passed as empty
                ' strings. Its result comes back through the shared Campo_ fields, not as a return
                ' value.
                Call Buscar_Tabla("DEPARTAMENTO", "DESDEPARTAMENTO", "CODDEPARTAMENTO", "NUMDEPARTAMENTO", "Buscar Departamento", "", "", "", "", "", "", "", "", "", "", "", "")
                ' The result is used only when the key converts to a non-zero number; otherwise
                ' TextBox6, its Tag and Label51 keep their previous values. Example: a returned
                ' key of 7 gives CDbl = 7, so the Tag takes 7, the text shows the returned number
                ' and Label51 the description.
                If CDbl(Campo_clave_tablas) <> 0 Then
                    ' The key is kept in Tag, apart from the displayed number, so code that needs
                    ' the record key must read Tag rather than Text.
                    TextBox6.Tag = Campo_clave_tablas
                    TextBox6.Text = Campo_numero_tablas
                    Label51.Text = Campo_descripcion_tablas
                End If

                ' Zeroing KeyAscii swallows the asterisk whether or not a record was picked, so it
                ' never lands in the field's text.
                KeyAscii = 0
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox8.Focus()
            End If

            If KeyAscii = 42 Then
                ' Same lookup pattern against CIUDAD. The chosen key goes to TextBox7.Tag, the
                ' number to its text and the description to Label52.
                Call Buscar_Tabla("CIUDAD", "DESCIUDAD", "CODCIUDAD", "NUMCIUDAD", "Buscar Ciudad", "", "", "", "", "", "", "", "", "", "", "", "")
                If CDbl(Campo_clave_tablas) <> 0 Then
                    TextBox7.Tag = Campo_clave_tablas
                    TextBox7.Text = Campo_numero_tablas
                    Label52.Text = Campo_descripcion_tablas
                End If

                KeyAscii = 0
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox12.Focus()
            End If

            If KeyAscii = 42 Then
                ' Same lookup pattern against ZONA, filling TextBox8 and Label54. Enter from here
                ' goes to TextBox12 rather than TextBox9.
                Call Buscar_Tabla("ZONA", "DESZONA", "CODZONA", "NUMZONA", "Buscar Zona", "", "", "", "", "", "", "", "", "", "", "", "")
                If CDbl(Campo_clave_tablas) <> 0 Then
                    TextBox8.Tag = Campo_clave_tablas
                    TextBox8.Text = Campo_numero_tablas
                    Label54.Text = Campo_descripcion_tablas
                End If

                KeyAscii = 0
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' TextBox9, TextBox10 and TextBox11 only filter characters and pass Enter forward: TextBox9 to
    ''' TextBox10, TextBox10 to TextBox11, TextBox11 to TextBox4.
    ''' </summary>
    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox10.Focus()
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox10.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox11.Focus()
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox11.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox4.Focus()
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Fecha1, Fecha2 and Fecha3 chain Enter in order and then hand focus to TextBox5. An asterisk
    ''' passes the control's own Mensaje value to the Mensaje routine.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha2.Focus()
            End If

            ' Unlike the lookup handlers, KeyAscii is not reset after the message, so e.Handled
            ' stays false and the asterisk keystroke still reaches Fecha1.
            If KeyAscii = 42 Then
                Call Mensaje(Fecha1.Mensaje, Nothing)
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha3.Focus()
            End If

            If KeyAscii = 42 Then
                ' Same behaviour as in Fecha1: the message text comes from Fecha2.Mensaje, and the
                ' asterisk is not swallowed.
                Call Mensaje(Fecha2.Mensaje, Nothing)
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub Fecha3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                ' The last date field hands focus to TextBox5, whose own Enter then switches the
                ' form to Panel2.
                TextBox5.Focus()
            End If
            If KeyAscii = 42 Then
                Call Mensaje(Fecha3.Mensaje, Nothing)
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' TextBox17 is the first field reached once Panel2 is shown, and Enter leads on to TextBox6.
    ''' </summary>
    Private Sub TextBox17_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox17.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox6.Focus()
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True

        End If
    End Sub

    ''' <summary>
    ''' TextBox12 sits between TextBox8 and TextBox9 in the Enter order, so the chain does not
    ''' follow the numbering of the controls.
    ''' </summary>
    Private Sub TextBox12_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox12.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox9.Focus()
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' TextBox13 and TextBox14 form a lookup pair: Enter goes from TextBox13 to TextBox14 and from
    ''' there to TextBox3, whose Down arrow continues to TxtMoneda1.
    ''' </summary>
    Private Sub TextBox13_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox13.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox14.Focus()
            End If

            If KeyAscii = 42 Then
                ' Looks up COBRADOR. A non-zero key fills TextBox13.Tag, its text and Label14;
                ' either way the asterisk is discarded.
                Call Buscar_Tabla("COBRADOR", "DESCOBRADOR", "CODCOBRADOR", "NUMCOBRADOR", "Buscar Cobrador", "", "", "", "", "", "", "", "", "", "", "", "")
                If CDbl(Campo_clave_tablas) <> 0 Then
                    TextBox13.Tag = Campo_clave_tablas
                    TextBox13.Text = Campo_numero_tablas
                    Label14.Text = Campo_descripcion_tablas
                End If

                KeyAscii = 0
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox14_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox14.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox3.Focus()
            End If

            If KeyAscii = 42 Then
                ' Looks up VENDEDOR with the same rules, writing to TextBox14.Tag, its text and
                ' Label21.
                Call Buscar_Tabla("VENDEDOR", "DESVENDEDOR", "CODVENDEDOR", "NUMVENDEDOR", "Buscar Vendedor", "", "", "", "", "", "", "", "", "", "", "", "")
                If CDbl(Campo_clave_tablas) <> 0 Then
                    TextBox14.Tag = Campo_clave_tablas
                    TextBox14.Text = Campo_numero_tablas
                    Label21.Text = Campo_descripcion_tablas
                End If

                KeyAscii = 0
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter in TextBox16, which is reached from TxtMoneda5, makes Panel5 the only visible panel
    ''' and starts the account fields at TxtConta2.
    ''' </summary>
    Private Sub TextBox16_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox16.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Panel0.Visible = False
                Panel1.Visible = False
                Panel5.Visible = True
                Panel2.Visible = False
                Panel3.Visible = False
                Panel4.Visible = False
                TxtConta2.Focus()
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' TextBox20 is the last field in the Enter chain: Enter makes Panel0 the only visible panel
    ''' and gives focus to cmdGrabar.
    ''' </summary>
    Private Sub TextBox20_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox20.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Panel0.Visible = True
                Panel1.Visible = False
                Panel2.Visible = False
                Panel3.Visible = False
                Panel4.Visible = False
                Panel5.Visible = False
                cmdGrabar.Focus()
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' TxtMoneda1 to TxtMoneda5 form a plain Enter chain with no lookup; TxtMoneda5 passes focus to
    ''' TextBox16.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda2.Focus()
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda3.Focus()
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda4.Focus()
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda4.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda5.Focus()
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda5.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox16.Focus()
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' TxtConta2 to TxtConta7 each open the same account lookup on an asterisk and differ only in
    ''' the label that receives the description and in the next field.
    ''' </summary>
    Private Sub TxtConta2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtConta3.Focus()
            End If

            If KeyAscii = 42 Then
                ' CONVERT(VARCHAR(25),NUMPLANCUENTA) is SQL Server syntax that turns the account
                ' number into text of up to 25 characters, so it fills the same number-column slot
                ' used for the other tables. The sixth argument adds the condition text "ASENTABLE
                ' = 1 AND CODEMPRESA =" to the search.
                Call Buscar_Tabla("PLANCUENTAS", "DESPLANCUENTA", "CODPLANCUENTA", "CONVERT(VARCHAR(25),NUMPLANCUENTA)", "Buscar Cuenta", "ASENTABLE = 1 AND CODEMPRESA =", "", "", "", "", "", "", "", "", "", "", "")
                If CDbl(Campo_clave_tablas) <> 0 Then
                    TxtConta2.Tag = Campo_clave_tablas
                    ' These account controls receive the number through SetText rather than an
                    ' assignment to Text, while the key still goes to Tag.
                    TxtConta2.SetText(Campo_numero_tablas)
                    Label41.Text = Campo_descripcion_tablas
                End If

                KeyAscii = 0
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtConta3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtConta4.Focus()
            End If

            If KeyAscii = 42 Then
                ' Same account search as in TxtConta2; here the description goes to Label34.
                Call Buscar_Tabla("PLANCUENTAS", "DESPLANCUENTA", "CODPLANCUENTA", "CONVERT(VARCHAR(25),NUMPLANCUENTA)", "Buscar Cuenta", "ASENTABLE = 1 AND CODEMPRESA =", "", "", "", "", "", "", "", "", "", "", "")
                If CDbl(Campo_clave_tablas) <> 0 Then
                    TxtConta3.Tag = Campo_clave_tablas
                    TxtConta3.SetText(Campo_numero_tablas)
                    Label34.Text = Campo_descripcion_tablas
                End If

                KeyAscii = 0
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtConta4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta4.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtConta5.Focus()
            End If

            If KeyAscii = 42 Then
                ' Same account search; the description goes to Label46 and Enter continues to
                ' TxtConta5.
                Call Buscar_Tabla("PLANCUENTAS", "DESPLANCUENTA", "CODPLANCUENTA", "CONVERT(VARCHAR(25),NUMPLANCUENTA)", "Buscar Cuenta", "ASENTABLE = 1 AND CODEMPRESA =", "", "", "", "", "", "", "", "", "", "", "")
                If CDbl(Campo_clave_tablas) <> 0 Then
                    TxtConta4.Tag = Campo_clave_tablas
                    TxtConta4.SetText(Campo_numero_tablas)
                    Label46.Text = Campo_descripcion_tablas
                End If

                KeyAscii = 0
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtConta5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta5.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtConta6.Focus()
            End If

            If KeyAscii = 42 Then
                ' Same account search; the description goes to Label24.
                Call Buscar_Tabla("PLANCUENTAS", "DESPLANCUENTA", "CODPLANCUENTA", "CONVERT(VARCHAR(25),NUMPLANCUENTA)", "Buscar Cuenta", "ASENTABLE = 1 AND CODEMPRESA =", "", "", "", "", "", "", "", "", "", "", "")
                If CDbl(Campo_clave_tablas) <> 0 Then
                    TxtConta5.Tag = Campo_clave_tablas
                    TxtConta5.SetText(Campo_numero_tablas)
                    Label24.Text = Campo_descripcion_tablas
                End If

                KeyAscii = 0
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtConta6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta6.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtConta7.Focus()
            End If

            If KeyAscii = 42 Then
                ' Same account search; the description goes to Label25, and Enter continues to
                ' TxtConta7.
                Call Buscar_Tabla("PLANCUENTAS", "DESPLANCUENTA", "CODPLANCUENTA", "CONVERT(VARCHAR(25),NUMPLANCUENTA)", "Buscar Cuenta", "ASENTABLE = 1 AND CODEMPRESA =", "", "", "", "", "", "", "", "", "", "", "")
                If CDbl(Campo_clave_tablas) <> 0 Then
                    TxtConta6.Tag = Campo_clave_tablas
                    TxtConta6.SetText(Campo_numero_tablas)
                    Label25.Text = Campo_descripcion_tablas
                End If

                KeyAscii = 0
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' TxtConta7 is the last account field. Enter leaves the accounts panel for Panel4 and
    ''' TextBox20, while an asterisk still opens the account lookup, with the description going to
    ''' Label43.
    ''' </summary>
    Private Sub TxtConta7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta7.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                ' Panel4 becomes the only visible panel before TextBox20 is focused, so the focus
                ' call can succeed.
                Panel0.Visible = False
                Panel1.Visible = False
                Panel2.Visible = False
                Panel3.Visible = False
                Panel5.Visible = False
                Panel4.Visible = True
                TextBox20.Focus()
            End If
            If KeyAscii = 42 Then
                Call Buscar_Tabla("PLANCUENTAS", "DESPLANCUENTA", "CODPLANCUENTA", "CONVERT(VARCHAR(25),NUMPLANCUENTA)", "Buscar Cuenta", "ASENTABLE = 1 AND CODEMPRESA =", "", "", "", "", "", "", "", "", "", "", "")
                If CDbl(Campo_clave_tablas) <> 0 Then
                    TxtConta7.Tag = Campo_clave_tablas
                    TxtConta7.SetText(Campo_numero_tablas)
                    Label43.Text = Campo_descripcion_tablas
                End If

                KeyAscii = 0
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The KeyDown handlers steer the arrow keys. Setting e.Handled stops the text box from also
    ''' processing the arrow. TextBox1 and TextBox2 send both Up and Down to each other, so the
    ''' arrows simply toggle between the two.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Dim KeyCode As System.Windows.Forms.Keys = e.KeyCode
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up
                TextBox2.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Dim KeyCode As System.Windows.Forms.Keys = e.KeyCode
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up
                TextBox1.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' The arrows place TextBox3 between TextBox16 (Up) and TxtMoneda1 (Down), so Down leads into
    ''' the currency chain.
    ''' </summary>
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Dim KeyCode As System.Windows.Forms.Keys = e.KeyCode
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up
                TextBox16.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                TxtMoneda1.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' From TextBox4, Up returns to TextBox11 and Down jumps to TextBox17. Neither changes which
    ''' panel is visible.
    ''' </summary>
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Dim KeyCode As System.Windows.Forms.Keys = e.KeyCode
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up
                TextBox11.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                TextBox17.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' For TextBox5, Up goes to Fecha3 and Down wraps to Fecha1, so the arrows keep focus within
    ''' the date group instead of opening Panel2 as Enter does.
    ''' </summary>
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Dim KeyCode As System.Windows.Forms.Keys = e.KeyCode
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up
                Fecha3.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' For TextBox6 through TextBox8, the arrows follow the Enter order: Up moves back one field
    ''' and Down moves forward one.
    ''' </summary>
    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Dim KeyCode As System.Windows.Forms.Keys = e.KeyCode
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up
                TextBox17.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                TextBox7.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Dim KeyCode As System.Windows.Forms.Keys = e.KeyCode
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up
                TextBox6.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                TextBox8.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Down from TextBox8 goes to TextBox12, the same jump Enter makes, so both keys skip past
    ''' TextBox9 to TextBox11 in the same way.
    ''' </summary>
    Private Sub TextBox8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox8.KeyDown
        Dim KeyCode As System.Windows.Forms.Keys = e.KeyCode
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up
                TextBox7.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                TextBox12.Focus()
                e.Handled = True
        End Select
    End Sub

End Class
End Namespace
