Namespace Prestamos
Partial Public Class SolicitudPrestamo
    Inherits System.Windows.Forms.Form

    Private Sub TextBox9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox9.KeyDown
        If e.KeyCode = Keys.Up Then
            TextBox6.Focus()
        ElseIf e.KeyCode = Keys.Down Then
            Fecha3.Focus()
        End If
    End Sub
    Private Sub TextBox10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox10.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()
            Case Keys.Down
                TextBox6.Focus()
        End Select
    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        If e.KeyCode = Keys.Up Then
            TextBox5.Focus()
        ElseIf e.KeyCode = Keys.Down Then
            TextBox2.Focus()
        End If
    End Sub

    Private Sub Fecha3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha3.KeyDown
        If e.KeyCode = Keys.Up Then
            TextBox9.Focus()
        ElseIf e.KeyCode = Keys.Down Then
            Fecha1.Focus()
        End If
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox2, Me.Label4, "CODASOCIACION", "ASOCIACION", "DESCRIPCION", "ELIMINADO = 0  AND NUMASOCIACION", EmpCodigo), Nothing)

        If cmdGrabar.Enabled = True Then
            If TextBox2.Text = "" Then
                Me.TxtMoneda5.Text = "0"
            Else

                TextBox4.Tag = funcion.Validar_Tabla("CODCONTRATO", "ASOCIACIONCONTRATO", "ELIMINADO = 0 AND CAST('" & Fecha1.FechaCadena & "' AS DATETIME) BETWEEN FECHACONTRATO AND FECHAVENCIMIENTO AND CODASOCIACION", TextBox2.Tag, EmpCodigo)
                If TextBox4.Tag = 0 Then
                    Mensaje("La asociación " & TextBox2.Text & " no posee contrato vigente", Nothing)
                    TextBox2.Tag = 0
                    TextBox2.Text = ""
                    Label4.Text = ""
                    TextBox2.Focus()
                Else
                    DatosAsociacion(TextBox4.Tag)
                    If Fecha2.FechaDate < Fecha1.FechaDate Then
                        Mensaje("La fecha de solicitud supera la Vigencia del Contrato", Nothing)
                        TextBox2.Tag = 0
                        TextBox2.Text = ""
                        Label4.Text = ""
                        TextBox2.Focus()
                    End If
                End If
            End If
        Else

        End If

    End Sub

    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated

        Mensaje(funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox3, Me.Label5, "CODSOCIO", "ASOCIACIONSOCIOS", "RTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "ELIMINADO = 0 AND CODASOCIACION = " & Val(TextBox2.Tag) & " AND NUMSOCIO", EmpCodigo), Nothing)
    End Sub

    Private Sub TxtMoneda2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda2.Validated

        If cmdGrabar.Enabled = True Then

            Dim limiteCredito As Decimal = 0
            Dim monto As Decimal = 0
            Dim montoplazo As Decimal = 0
            Dim montoInteres As Decimal = 0
            Dim plazo As Decimal = 0


            If TxtMoneda2.Text = "" Then
                TxtMoneda2.TextoSQL("0")
            End If
            If TextBox5.Text.Trim = "" Then
                TextBox5.Text = "0"
            End If

            montoplazo = CType(TxtMoneda2.Text, Decimal)

            montoInteres = CType(TextBox5.Text, Decimal) * (CType(TxtMoneda4.Text, Decimal) / 100)

            monto = montoplazo / (1 + montoInteres)

            monto = Math.Round(monto, 0)

            Me.TxtMoneda1.TextoSQL(monto)

        End If

    End Sub

    Private Sub TxtMoneda1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda1.Validated

        If cmdGrabar.Enabled = True And Val(TextBox1.Tag) = 0 Then
            Dim ImporteAPagar As Decimal = 0
            Dim monto As Decimal = 0
            If TxtMoneda1.Text = "" Then
                TxtMoneda1.TextoSQL("0")
            End If

            ImporteAPagar = CType(funcion.Descripcion_Tabla("''), (ISNULL(SUM(SALDOCAPITAL) + SUM(SALDOINTERES),0)" _
                                               , "ASOCIACIONPRESTAMOCAB", " ELIMINADO = 0 AND CODSOCIO", Me.TextBox3.Tag, EmpCodigo), Decimal)


            monto = ImporteAPagar + CType(TxtMoneda1.Text, Decimal)

            If monto > CType(TxtMoneda5.Text, Decimal) Then
                Mensaje("El Monto Solicitado Supera el Limite de Crédito del Socio", Nothing)
            End If
        ElseIf cmdGrabar.Enabled = True And Val(TextBox1.Tag) <> 0 Then
            DatosAsociacion(TextBox4.Tag)

            Dim ImporteAPagar As Decimal = 0
            Dim monto As Decimal = 0
            If TxtMoneda1.Text = "" Then
                TxtMoneda1.TextoSQL("0")
            End If

            ImporteAPagar = CType(funcion.Descripcion_Tabla("''), (ISNULL(SUM(SALDOCAPITAL) + SUM(SALDOINTERES),0)" _
                                               , "ASOCIACIONPRESTAMOCAB", " ELIMINADO = 0 AND CODSOCIO", Me.TextBox3.Tag, EmpCodigo), Decimal)


            monto = ImporteAPagar + CType(TxtMoneda1.Text, Decimal)

            If monto > CType(TxtMoneda5.Text, Decimal) Then
                Mensaje("El Monto Solicitado Supera el Limite de Crédito del Socio", Nothing)

            End If
        End If


    End Sub

    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        If cmdGrabar.Enabled = True Then
            If Val(TextBox5.Text) > Me.TextBox5.Tag Then
                Mensaje("El plazo supera la Vigencia del Contrato", Nothing)
                TextBox5.Text = ""
                TextBox5.Focus()
            End If
        End If
    End Sub

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        If cmdGrabar.Enabled = True Then
            If funcion.Validar_Tabla("CODSOLICITUD", "ASOCIACIONSOLICITUDPRESTAMO", "ELIMINADO = 0  AND CODASOCIACION = " & Val(Me.TextBox2.Tag) & "  AND ORDENCOMPRANRO", TextBox4.Text.Trim, EmpCodigo) Then
                If Me.cmdGrabar.Text = "&Grabar Mod." Then
                    Dim NumOrden As String
                    NumOrden = funcion.Descripcion_Tabla("CODSOLICITUD", "ASOCIACIONSOLICITUDPRESTAMO", "ELIMINADO = 0  AND CODASOCIACION = " & Val(Me.TextBox2.Tag) & " AND ORDENCOMPRANRO", TextBox4.Text.Trim, EmpCodigo)

                    If Val(NumOrden) <> 0 And Val(NumOrden) <> Val(TextBox1.Tag) Then
                        Mensaje("El Nº de orden ingresado ya pertenece a otra solicitud", Nothing)
                        TextBox4.Text = ""
                        TextBox4.Focus()
                    End If
                Else
                    Mensaje("El Nº de orden ingresado ya pertenece a otra solicitud", Nothing)
                    TextBox4.Text = ""
                    TextBox4.Focus()
                End If

            End If
        End If
    End Sub


    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox6, Me.Label16, "CODUSUAUTORIZADO", "USUARIOAUTORIZADO", "DESUSUAUTORIZADO", "NUMUSUAUTORIZADO", EmpCodigo), Nothing)

        If Me.cmdGrabar.Enabled = True Then

            If LimiteCredito() = False And TextBox6.Text.Trim = "" Then
                TextBox6.Focus()
            End If

        Else

        End If
    End Sub

    Private Sub TextBox8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox8, Me.Label11, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", EmpCodigo), Nothing)

        If TextBox8.Text = "" Then
            MonedaPredeterminada()
        Else
            DecimalMoneda()
            MonedaCotizacion()
        End If

    End Sub

    Private Sub TextBox9_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.Validated
        If Me.cmdGrabar.Enabled = True Then

            If LimiteCredito() = False And TextBox6.Text.Trim = "" Then
                TextBox6.Focus()
            ElseIf TextBox6.Text.Trim <> "" And TextBox9.Text.Trim <> "" Then
                Dim codSupervisor, Pass As String
                codSupervisor = funcion.Descripcion_Tabla("USUARIO", "USUARIOAUTORIZADO", "CODUSUAUTORIZADO", Val(TextBox6.Tag), EmpCodigo)
                Pass = funcion.Descripcion_Tabla("PASSUSUARIO", "USUARIO", "CODUSUARIO ", Val(codSupervisor), EmpCodigo)

                If Pass.Trim <> TextBox9.Text.Trim Then
                    Mensaje("Vuelva a ingresar la contraseña", Nothing)
                    TextBox9.Text = ""
                    TextBox9.Focus()
                End If
            ElseIf TextBox6.Text.Trim <> "" And TextBox9.Text.Trim = "" Then
                Mensaje("Ingrese una Contraseña", Nothing)
                TextBox9.Focus()
            Else

            End If

        Else

        End If
    End Sub

    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Me.Fecha1.Mensaje, Nothing)
        fec = 0
        If cmdGrabar.Enabled = True And Not (cmdGrabar.Text.Trim = "&Grabar Mod.") Then
            If Me.TextBox4.Tag = 0 Then
                TextBox2.Focus()
            Else
                If Fecha2.FechaDate < Fecha1.FechaDate Then
                    Mensaje("La fecha de solicitud supera la Vigencia del Contrato", Nothing)
                    TextBox2.Tag = 0
                    TextBox2.Text = ""
                    Label4.Text = ""
                    TextBox2.Focus()
                End If
            End If
        ElseIf cmdGrabar.Text.Trim = "&Grabar Mod." Then

            Me.TextBox4.Tag = funcion.Validar_Tabla("CODCONTRATO", "ASOCIACIONCONTRATO", "ELIMINADO = 0 AND CAST('" & Fecha1.FechaCadena & "' AS DATETIME) BETWEEN FECHACONTRATO AND FECHAVENCIMIENTO AND CODASOCIACION", TextBox2.Tag, EmpCodigo)
            If Val(Me.TextBox4.Tag) = 0 Then
                Mensaje("La asociación " & TextBox2.Text & " no posee contrato vigente", Nothing)
                fec = 1
                Me.Fecha1.Focus()

            End If
        Else

        End If
    End Sub

    Private Sub Fecha3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha3.Validated
        If cmdGrabar.Enabled = True Then
            If Me.Fecha3.FechaCadena = "" And TextBox6.Text.Trim <> "" Then
                Me.Fecha3.Text = Today.ToShortDateString
            End If
        End If
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        If cmdGrabar.Enabled = True Then
            If TextBox2.Text = "" Then
                TextBox3.Tag = 0
                TextBox3.Text = ""
                Label5.Text = ""
                TextBox4.Text = ""
                TxtMoneda1.Text = ""
                TextBox5.Text = ""
            End If
        End If

    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        If cmdGrabar.Enabled = True Then
            If TextBox3.Text = "" Then
                TxtMoneda1.Text = ""
            End If
        End If

    End Sub

    Private Sub MonedaPredeterminada()
        Try
            Dim dtMonedaPrede As New DataTable
            dtMonedaPrede = funcion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD").Tables("Table")
            If dtMonedaPrede.Rows.Count <> 0 Then
                Me.TextBox8.Tag = dtMonedaPrede.Rows(0)("CODMONEDA")
                Me.TextBox8.Text = dtMonedaPrede.Rows(0)("NUMMONEDA")
                Me.Label11.Text = dtMonedaPrede.Rows(0)("DESMONEDA")

                DecimalMoneda()
                MonedaCotizacion()
            Else
                Mensaje("No existe una moneda predeterminada", Nothing)
            End If
        Catch
        Finally
        End Try
    End Sub
    Private Sub MonedaCotizacion()
        Dim dt As DataTable = New DataTable
        Try
            dt = funcion.Moneda_Cotizacion(EmpCodigo, Me.TextBox8.Tag, Me.Fecha1.FechaCadena).Tables("Table")
            If dt.Rows.Count <> 0 Then
                Me.TxtMoneda6.TextoSQL(CType(dt.Rows(0)("COTIZACION1VENTA"), Decimal))
                Me.TxtMoneda3.TextoSQL(CType(dt.Rows(0)("COTIZACION2VENTA"), Decimal))
            Else
                Mensaje("No existe una cotización cargada para la fecha " & Me.Fecha1.Text, Nothing)
            End If
        Catch ex As Exception
            Mensaje("No se pudo obtener la cotización para la fecha " & Me.Fecha1.Text & ": " & ex.Message, Nothing)
        Finally
            dt.Dispose()
        End Try
    End Sub
    Private Sub DecimalMoneda()
        Dim CodMonedas As String

        CodMonedas = funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", Me.TextBox8.Tag, EmpCodigo)

        If CodMonedas = "0" Then
            canDecimales = 0
        Else
            canDecimales = CType(CANDECIMALESIMPORTE, Integer)

        End If


        Me.TxtMoneda1.TxtMonedaDecimales = canDecimales
        Me.TxtMoneda2.TxtMonedaDecimales = canDecimales
        Me.TxtMoneda6.TxtMonedaDecimales = canDecimales
        Me.TxtMoneda3.TxtMonedaDecimales = canDecimales

        Me.TxtMoneda4.TxtMonedaDecimales = 4

    End Sub

    Private Sub DatosAsociacion(ByVal codContrato As Long)

        dtContrato.Rows.Clear()

        Me.Fecha2.DataBindings.Clear()
        Me.TxtMoneda5.DataBindings.Clear()
        Me.TextBox5.DataBindings.Clear()
        Me.TxtMoneda4.DataBindings.Clear()

        dtContrato = sentSolicitud.dsContrato(codContrato, EmpCodigo)

        Me.Fecha2.DataBindings.Add(New Binding("Text", dtContrato, "FECHAVENCIMIENTO"))
        Me.TxtMoneda5.DataBindings.Add(New Binding("Text", dtContrato, "LIMITESOCIO"))
        Me.TextBox5.DataBindings.Add(New Binding("Tag", dtContrato, "PLAZO"))
        Me.TxtMoneda4.DataBindings.Add(New Binding("Text", dtContrato, "INTERESPORCEN"))

        Me.Fecha2.DataBindings.Clear()
        Me.TxtMoneda5.DataBindings.Clear()
        Me.TextBox5.DataBindings.Clear()
        Me.TxtMoneda4.DataBindings.Clear()

        Me.TxtMoneda5.TextoSQL(Me.TxtMoneda5.Text)
        Me.TxtMoneda4.TextoSQL(Me.TxtMoneda4.Text)
    End Sub

    Private Function LimiteCredito() As Boolean
        Dim ImporteAPagar As Decimal = 0
        Dim monto As Decimal = 0
        If TxtMoneda1.Text = "" Then
            TxtMoneda1.TextoSQL("0")
        End If

        ImporteAPagar = CType(funcion.Descripcion_Tabla("''), (ISNULL(SUM(SALDOCAPITAL) + SUM(SALDOINTERES),0)" _
                                           , "ASOCIACIONPRESTAMOCAB", " ELIMINADO = 0 AND CODSOCIO", Me.TextBox3.Tag, EmpCodigo), Decimal)


        monto = ImporteAPagar + CType(TxtMoneda1.Text, Decimal)

        If monto > CType(TxtMoneda5.Text, Decimal) Then
            If Me.TextBox6.Text.Trim = "" Then
                Mensaje("El Monto Solicitado Supera el Limite de Crédito del Socio. Ingrese un Usuario", Nothing)
                TextBox6.Focus()
                Return False
            ElseIf Fecha3.FechaCadena = "" Then
                Mensaje("Ingrese Fecha de autorización", Nothing)
                Fecha3.Focus()
                Return False
            End If
        End If

        Return True

    End Function

End Class
End Namespace
