Namespace Prestamos
Partial Public Class CajaEgreso
    Inherits System.Windows.Forms.Form

    Dim tipoEgreso As Byte

    Friend WithEvents TxtMoneda5 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents Label40 As System.Windows.Forms.Label

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        If TextBox3.Text.Trim <> "" And cmdGrabar.Enabled = True Then
            Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox4, Label9, "CODPRESTAMO", "ASOCIACIONPRESTAMOCAB", "CONVERT(VARCHAR(10), FECHAENTREGA, 103)", " CODASOCIACION = " & Val(TextBox3.Tag) & " AND ELIMINADO = 0 AND SALDOCAPITAL > 0 AND SALDOINTERES > 0 AND NUMPRESTAMO", EmpCodigo), WinPopup1)
            If TextBox4.Text.Trim <> "" And cmdGrabar.Enabled = True Then
                Dim im As String
                im = funcion.Descripcion_Tabla("ISNULL(CODEGRESO,0)", "PRESTAMOCAJAEGRESO", "ELIMINADO = 0  AND CODPRESTAMOASO", Val(TextBox4.Tag), EmpCodigo)
                If Val(im) = 0 Then
                    TxtMoneda3.Text = funcion.Descripcion_Tabla("CAPITAL", "ASOCIACIONPRESTAMOCAB", "CODPRESTAMO", Val(TextBox4.Tag), EmpCodigo)
                    TxtMoneda3.TextoSQL(TxtMoneda3.Text)
                    TextBox5.Tag = funcion.Descripcion_Tabla("CODMONEDA", "ASOCIACIONPRESTAMOCAB", "CODPRESTAMO", Val(TextBox4.Tag), EmpCodigo)
                    TextBox5.Text = funcion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", Val(TextBox5.Tag), EmpCodigo)
                    Label11.Text = funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Val(TextBox5.Tag), EmpCodigo)
                    TextBox7.Tag = TextBox4.Tag
                    TextBox7.Text = funcion.Descripcion_Tabla("ORDENCOMPRANRO", "ASOCIACIONPRESTAMOCAB", "CODPRESTAMO", Val(TextBox4.Tag), EmpCodigo)
                    DatosPrestamo(Val(TextBox4.Tag), 0)

                    TextBox5.ReadOnly = True
                    TxtMoneda1.ReadOnly = False
                    TxtMoneda3.ReadOnly = True
                    TxtMoneda4.ReadOnly = False
                    If TxtMoneda4.Text.Trim = "" Then

                        TxtMoneda4.TextoSQL("0")
                    End If
                    If CDec(TxtMoneda4.Text) <> 0 And CDec(TxtMoneda4.Text) <= CDec(TxtMoneda3.Text) Then
                        TxtMoneda3.Text = CDec(TxtMoneda3.Text) - CDec(TxtMoneda4.Text)
                        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
                    Else
                        TxtMoneda4.TextoSQL("0")
                    End If
                Else
                    If cmdGrabar.Text = "&Grabar Mod." Then
                        If Val(im) <> Val(TextBox1.Tag) Then
                            Mensaje("El prestamo ya fue entregado", WinPopup1)
                            TextBox4.Text = ""
                            Label9.Text = ""
                            TxtMoneda3.Text = "0"
                            TxtMoneda4.Text = "0"
                            TxtMoneda5.Text = "0"
                            TextBox5.ReadOnly = False
                            TxtMoneda1.ReadOnly = False
                            TxtMoneda3.ReadOnly = False
                            TxtMoneda4.ReadOnly = True
                            TextBox4.Focus()

                        End If
                    Else
                        Mensaje("El prestamo ya fue entregado", WinPopup1)
                        TextBox4.Text = ""
                        Label9.Text = ""
                        TxtMoneda3.Text = "0"
                        TxtMoneda4.Text = "0"
                        TxtMoneda5.Text = "0"
                        TextBox5.ReadOnly = False
                        TxtMoneda1.ReadOnly = False
                        TxtMoneda3.ReadOnly = False
                        TxtMoneda4.ReadOnly = True
                        TextBox4.Focus()

                    End If

                End If
            Else
                TxtMoneda3.Text = "0"
                TxtMoneda4.Text = "0"
                TxtMoneda5.Text = "0"
                TextBox5.ReadOnly = False
                TxtMoneda1.ReadOnly = False
                TxtMoneda3.ReadOnly = False
                TxtMoneda4.ReadOnly = True
            End If
        ElseIf TextBox3.Text.Trim = "" And cmdGrabar.Enabled = True Then
            Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox4, Label9, "CODPRESTAMO", "PRESTAMOCABECERA", "CONVERT(VARCHAR(10), FECHAENTREGA,103)", "ELIMINADO = 0 AND NUMPRESTAMO", EmpCodigo), WinPopup1)

            If TextBox4.Text.Trim <> "" And cmdGrabar.Enabled = True Then
                Dim im2 As String
                im2 = funcion.Descripcion_Tabla("ISNULL(CODEGRESO,0)", "PRESTAMOCAJAEGRESO", "ELIMINADO = 0 AND  CODPRESTAMOPER", Val(TextBox4.Tag), EmpCodigo)
                If Val(im2) = 0 Then
                    TxtMoneda3.Text = funcion.Descripcion_Tabla("CAPITAL", "PRESTAMOCABECERA", "CODPRESTAMO", Val(TextBox4.Tag), EmpCodigo)
                    TxtMoneda3.TextoSQL(TxtMoneda3.Text)
                    TextBox5.Tag = funcion.Descripcion_Tabla("CODMONEDA", "PRESTAMOCABECERA", "CODPRESTAMO", Val(TextBox4.Tag), EmpCodigo)
                    TextBox5.Text = funcion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", Val(TextBox5.Tag), EmpCodigo)
                    Label11.Text = funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Val(TextBox5.Tag), EmpCodigo)
                    TextBox7.Tag = 0
                    TextBox7.Text = ""
                    DatosPrestamo(Val(TextBox4.Tag), 1)
                    TextBox5.ReadOnly = True
                    TxtMoneda1.ReadOnly = True
                    TxtMoneda3.ReadOnly = True
                    TxtMoneda4.ReadOnly = False
                Else

                    If cmdGrabar.Text = "&Grabar Mod." Then
                        If Val(im2) <> Val(TextBox1.Tag) Then
                            Mensaje("El prestamo ya fue entregado", WinPopup1)
                            TextBox4.Text = ""
                            Label9.Text = ""
                            TxtMoneda3.Text = "0"
                            TxtMoneda4.Text = "0"
                            TxtMoneda5.Text = "0"
                            TextBox5.ReadOnly = False
                            TxtMoneda1.ReadOnly = False
                            TxtMoneda3.ReadOnly = False
                            TxtMoneda4.ReadOnly = True
                            TextBox4.Focus()
                        End If
                    Else

                        Mensaje("El prestamo ya fue entregado", WinPopup1)
                        TextBox4.Text = ""
                        Label9.Text = ""
                        TxtMoneda3.Text = "0"
                        TxtMoneda4.Text = "0"
                        TxtMoneda5.Text = "0"
                        TextBox5.ReadOnly = False
                        TxtMoneda1.ReadOnly = False
                        TxtMoneda3.ReadOnly = False
                        TxtMoneda4.ReadOnly = True
                        TextBox4.Focus()
                    End If

                End If
            ElseIf cmdGrabar.Enabled = True And cmdGrabar.Text <> "&Grabar Mod." Then
                TxtMoneda3.Text = "0"
                TxtMoneda4.Text = "0"
                TxtMoneda5.Text = "0"
                TextBox5.ReadOnly = False
                TxtMoneda1.ReadOnly = False
                TxtMoneda3.ReadOnly = False
                TxtMoneda4.ReadOnly = True

            End If
        End If
        If Val(TextBox4.Tag) <> 0 And TextBox4.Text.Trim <> "" Then
            tipoEgreso = 1
        ElseIf tipoEgreso = 1 Then
            tipoEgreso = 0
        End If
    End Sub

    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox5, Label11, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", EmpCodigo), WinPopup1)
        If cmdGrabar.Enabled = True Then
            If TextBox5.Text = "" Then
                MonedaPredeterminada()
            Else
                TextBox5.Tag = funcion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", RTrim(TextBox5.Text), EmpCodigo)
                If Val(TextBox5.Tag) = 0 Then
                    Return
                Else
                    MonedaCotizacion()
                End If

            End If
            If tipoEgreso = 0 And TextBox8.Text.Trim <> "CHE" Then
                TxtMoneda3.ReadOnly = False
                TxtMoneda3.TextoSQL("0")
                TextBox9.Text = ""
                TextBox9.Tag = "0"
                TextBox10.Text = ""
                TextBox10.Tag = "0"
                TextBox11.Text = ""
                Fecha3.ResetText()
                TxtMoneda7.Text = ""
                Label40.Text = ""
                dtCheque.Rows.Clear()
                Panel2.Visible = True
            End If
        End If
    End Sub

    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        Dim im As String
        Dim Label1 As New Label
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox7, Label1, "CODPRESTAMO", "ASOCIACIONPRESTAMOCAB", "CONVERT(VARCHAR(10), FECHAENTREGA, 103)", " CODASOCIACION = " & Val(TextBox3.Tag) & " AND ELIMINADO = 0 AND SALDOCAPITAL > 0 AND SALDOINTERES > 0 AND ORDENCOMPRANRO", EmpCodigo), WinPopup1)
        If cmdGrabar.Enabled = True And TextBox7.Text.Trim <> "" Then
            im = funcion.Descripcion_Tabla("ISNULL(CODEGRESO,0)", "PRESTAMOCAJAEGRESO", "ELIMINADO = 0  AND CODEGRESO <> " & Val(TextBox1.Tag) & " AND CODPRESTAMOASO", Val(TextBox7.Tag), EmpCodigo)
            If Val(im) = 0 Then
                TextBox4.Tag = TextBox7.Tag
                TextBox4.Text = funcion.Descripcion_Tabla("NUMPRESTAMO", "ASOCIACIONPRESTAMOCAB", "CODPRESTAMO", Val(TextBox7.Tag), EmpCodigo)
                Label9.Text = funcion.Descripcion_Tabla("CONVERT(VARCHAR(10),FECHAENTREGA,103)", "ASOCIACIONPRESTAMOCAB", "CODPRESTAMO", Val(TextBox7.Tag), EmpCodigo)
                Datos()
            Else
                Mensaje("El Préstamo ya fue entregado", WinPopup1)
                TextBox7.Text = ""
                TextBox7.Tag = 0
                Label9.Text = ""
            End If
        ElseIf cmdGrabar.Enabled = True And Label1.Text.Trim = "" Then
            If cmdGrabar.Text = "&Grabar" Then
                limpiarDatos()
            End If
        End If

    End Sub

    Private Sub TextBox8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox8, Label34, "CODFORCOBRO", "TIPOFORMACOBRO", "DESFORCOBRO", "NUMFORCOBRO", EmpCodigo), WinPopup1)

        If cmdGrabar.Enabled = True And tipoEgreso = 0 And TextBox8.Text.Trim = "CHE" Then
            TxtMoneda3.ReadOnly = True

        ElseIf cmdGrabar.Enabled = True And tipoEgreso = 0 And TextBox8.Text.Trim <> "CHE" Then
            TxtMoneda3.ReadOnly = False

            TextBox9.Text = ""
            TextBox9.Tag = "0"
            TextBox10.Text = ""
            TextBox10.Tag = "0"
            TextBox11.Text = ""
            Fecha3.ResetText()
            TxtMoneda7.Text = ""
            Label40.Text = ""
            dtCheque.Rows.Clear()
            Panel2.Visible = True
        ElseIf cmdGrabar.Enabled = True And tipoEgreso = 1 And TextBox8.Text.Trim <> "CHE" Then
            TextBox9.Text = ""
            TextBox9.Tag = "0"
            TextBox10.Text = ""
            TextBox10.Tag = "0"
            TextBox11.Text = ""
            Fecha3.ResetText()
            TxtMoneda7.Text = ""
            Label40.Text = ""
            dtCheque.Rows.Clear()
            Panel2.Visible = True
        End If

    End Sub

    Private Sub TextBox9_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.Validated
        Dim Label1 As New Label
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox9, Label1, "C.CODCHEQUE", "PRESTAMOCAJAINGCHEQUE C", "C.LIBRADOR", " C.CODCHEQUE IN (SELECT CODCHEQUE FROM PRESTAMOCAJAINGCHEQUE INC INNER JOIN PRESTAMOCAJAINGRESOCAB I ON INC.CODINGRESO = I.CODINGRESO  WHERE INC.ELIMINADO = 0  AND I.CODCAJA = " & NumCaja & "  AND I.FECHAINGRESO = CAST('" & Fecha1.FechaCadena & "' AS DATETIME)  AND INC.CODBANCO = " & Val(TextBox10.Tag) & " AND INC.CODMONEDA = " & Val(TextBox5.Tag) & ") AND (SELECT COUNT(H.CODCHEQUE) FROM PRESTAMOCAJAEGRESOCHEQUE H WHERE H.CODCHEQUE  = C.CODCHEQUE  AND H.ELIMINADO = 0) = 0 AND NUMCHEQUE", EmpCodigo), WinPopup1)

        If cmdGrabar.Enabled = True And Val(TextBox9.Tag) <> 0 Then
            DatosCheque()
        End If
    End Sub

    Private Sub TextBox10_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox10, Label40, "CODBANCO", "BANCO", "DESBANCO", "NUMBANCO", EmpCodigo), WinPopup1)
        TextBox9.Text = ""
        TextBox9.Tag = "0"

        TextBox11.Text = ""
        Fecha3.ResetText()
        TxtMoneda7.Text = ""

    End Sub

    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje, WinPopup1)
        If cmdGrabar.Enabled = True Then
            If Fecha1.FechaCadena = "" Then
                Fecha1.Text = Today.ToShortDateString
            End If
        End If

    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje, WinPopup1)
        If cmdGrabar.Enabled = True Then
            If Fecha2.FechaCadena = "" Then
                Fecha2.Text = Today.ToShortDateString
            End If
        End If

    End Sub

End Class
End Namespace
