Imports SentSolicitudPrestamoCliente.SolicitudPrestamoCliente

Namespace Prestamos
Partial Public Class SolicitudPrestamoCliente
    Inherits System.Windows.Forms.Form

    Private Sub Eliminar()
        Dim Resp As Boolean
        If Val(TextBox1.Tag) <> 0 Then
            Dim msg As New frmMensaje
            msg.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
            msg.ShowDialog()
            If msg.DialogResult = 6 Then
                Resp = sentSolicitud.Eliminar(TextBox1.Tag, _
                                     Val(TextBox1.Text), _
                                     Fecha1.FechaCadena, _
                                     TextBox3.Tag, _
                                     TxtMoneda1.TxtMonedaBase, _
                                     TextBox5.Text, _
                                     Principal.UsuCodigo, _
                                     Principal.EmpCodigo, _
                                     Principal.SucCodigo, _
                                     TextBox8.Tag, _
                                     TxtMoneda6.TxtMonedaBase, _
                                     TxtMoneda3.TxtMonedaBase)
                If Resp = True Then
                    Limpiar()
                    CargarDatos = True
                    VerificarDatos()
                    Mensaje("Registro Eliminado")
                Else
                    Mensaje("Registro no fue Eliminado")
                End If
            End If
        End If
        cmdNuevo.Focus()
    End Sub
    Private Sub Primero()
        VerificarDatos()
        BindingContext(dtCodigo).Position = 0
        AsignarDataBinds()
    End Sub
    Private Sub Anterior()
        VerificarDatos()
        BindingContext(dtCodigo).Position -= 1
        AsignarDataBinds()
    End Sub
    Private Sub Siguiente()
        VerificarDatos()
        BindingContext(dtCodigo).Position += 1
        AsignarDataBinds()
    End Sub
    Private Sub Ultimo()
        VerificarDatos()
        BindingContext(dtCodigo).Position = BindingContext(dtCodigo).Count - 1
        AsignarDataBinds()
    End Sub
    Private Sub Buscar()
        Dim Cadena As String

        Cadena = "PRESTAMOSOLICITUD ASD LEFT OUTER JOIN PRESTAMOCLIENTE ASO ON ASD.CODCLIENTE = ASO.CODCLIENTE"

        Buscar_TablaCopia(Cadena, _
               " ISNULL(RTRIM(RTRIM(ASO.APELLIDO)+' '+RTRIM(ASO.NOMBRE)),'')", _
                           "CODSOLICITUD", _
                           "CONVERT(VARCHAR(18),NUMSOLICITUD)", _
                           "Buscar Solicitud", _
                 "ASD.ELIMINADO = 0 AND YEAR(ASD.FECHASOLICITUD) >= (YEAR(GETDATE()) - 5) AND ASD.CODEMPRESA = ", _
                 "", "", _
                 "CONVERT(VARCHAR(10), ASD.FECHASOLICITUD, 103)", "Fecha", _
                 "ROUND(ASD.IMPORTE, " & _
                 TxtMoneda1.TxtMonedaDecimales & ")", "Importe", _
                 "", "", "", "", "")

        If Campo_clave_tablas <> 0 Then
            TextBox1.Tag = Campo_clave_tablas
            AsignarDataBindsBuscar(Campo_clave_tablas)
        End If
    End Sub
    Private Sub LimpiarDatabinds()
        Me.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        Fecha1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        Label5.DataBindings.Clear()
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtPorcentaje.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda6.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        TextBox8.DataBindings.Clear()
        Label11.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        Label17.DataBindings.Clear()
        TextBox7.DataBindings.Clear()
        ComboBox1.DataBindings.Clear()
        TxtMoneda4.DataBindings.Clear()
        TxtMoneda5.DataBindings.Clear()
        Fecha3.DataBindings.Clear()
    End Sub
    Private Sub AsignarDataBinds()
        LimpiarDatabinds()

        TextBox1.DataBindings.Add(New Binding("Tag", dtCodigo, "CODSOLICITUD"))
        dtDescripcion.Rows.Clear()
        dtDescripcion = sentSolicitud.DsRecorrerDescripcion(Val(TextBox1.Tag))
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSOLICITUD"))
        Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHASOLICITUD"))
        Fecha3.DataBindings.Add(New Binding("Text", dtDescripcion, "PRIMERVENCIMIENTO"))
        TextBox3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCLIENTE"))
        TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCLIENTE"))
        Label5.DataBindings.Add(New Binding("Text", dtDescripcion, "CLIENTE"))
        TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "IMPORTE"))
        TxtPorcentaje.DataBindings.Add(New Binding("Text", dtDescripcion, "PORINTERES"))
        TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "PLAZO"))

        TextBox8.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
        TextBox8.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))
        Label11.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMONEDA"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "OBSERVACION"))

        TextBox6.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTIPOPRESTAMO"))
        TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTIPOPRESTAMO"))
        Label17.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTIPOPRESTAMO"))

        TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "CUOTAS"))
        ComboBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "TIPOPLAZO"))
        TxtMoneda4.DataBindings.Add(New Binding("Text", dtDescripcion, "PORSEGURO"))
        TxtMoneda5.DataBindings.Add(New Binding("Text", dtDescripcion, "PORMORATORIO"))

        If Not Convert.ToString(ComboBox1.Tag) = "" Then
            ComboBox1.SelectedValue = ComboBox1.Tag
        Else
            ComboBox1.SelectedIndex = 0
        End If

        DecimalMoneda()
        MonedaCotizacion()

        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtPorcentaje.TextoSQL(TxtPorcentaje.Text)
        TxtMoneda4.TextoSQL(TxtMoneda4.Text)
        TxtMoneda5.TextoSQL(TxtMoneda5.Text)

        CargarCodeudor()

        LimpiarDatabinds()
    End Sub
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)
        LimpiarDatabinds()

        dtDescripcion.Clear()
        dtDescripcion = sentSolicitud.DsRecorrerDescripcion(parametro)
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSOLICITUD"))
        Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHASOLICITUD"))
        Fecha3.DataBindings.Add(New Binding("Text", dtDescripcion, "PRIMERVENCIMIENTO"))
        TextBox3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCLIENTE"))
        TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCLIENTE"))
        Label5.DataBindings.Add(New Binding("Text", dtDescripcion, "CLIENTE"))
        TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "IMPORTE"))
        TxtPorcentaje.DataBindings.Add(New Binding("Text", dtDescripcion, "PORINTERES"))
        TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "PLAZO"))

        TextBox8.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
        TextBox8.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))
        Label11.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMONEDA"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "OBSERVACION"))

        TextBox6.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTIPOPRESTAMO"))
        TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTIPOPRESTAMO"))
        Label17.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTIPOPRESTAMO"))

        TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "CUOTAS"))
        ComboBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "TIPOPLAZO"))
        TxtMoneda4.DataBindings.Add(New Binding("Text", dtDescripcion, "PORSEGURO"))
        TxtMoneda5.DataBindings.Add(New Binding("Text", dtDescripcion, "PORMORATORIO"))

        If Not Convert.ToString(ComboBox1.Tag) = "" Then
            ComboBox1.SelectedValue = ComboBox1.Tag
        Else
            ComboBox1.SelectedIndex = 0
        End If

        DecimalMoneda()
        MonedaCotizacion()

        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtPorcentaje.TextoSQL(TxtPorcentaje.Text)
        TxtMoneda4.TextoSQL(TxtMoneda4.Text)
        TxtMoneda5.TextoSQL(TxtMoneda5.Text)

        CargarCodeudor()

        LimpiarDatabinds()
    End Sub
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TextBox3.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Fecha3.Focus()
        End If
        If KeyAscii = 42 Then
            Fecha1.Text = Today
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TxtMoneda1.Focus()
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("PRESTAMOCLIENTE", "APELLIDO", "CODCLIENTE", "NUMCLIENTE", "Buscar Cliente", _
                         "ELIMINADO = 0 AND CODEMPRESA = ", "", "", "NOMBRE", "Nombre", _
                        "CONVERT(VARCHAR(10),FECHAINGRESO,103)", "Ingreso", "RUC", "RUC", "", "", "")

            If Campo_clave_tablas <> 0 Then
                TextBox3.Tag = Campo_clave_tablas
                TextBox3.Text = Campo_numero_tablas
                Label5.Text = funcion.Descripcion_Tabla("RTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "PRESTAMOCLIENTE", "CODCLIENTE", _
                                                        Campo_clave_tablas, EmpCodigo)
            End If
            e.Handled = True
        End If


        If KeyAscii = 43 Then
            Dim CliR As New ClienteRapido
            If TextBox3.Text = "" Then
                CliR.Tag = 0
            Else
                CliR.Tag = TextBox3.Tag
            End If
            Dim Resp As DialogResult
            Resp = CliR.ShowDialog()
            If Resp = 1 Then
                TextBox3.Text = CliR.TextBox1.Text
                TextBox3.Tag = funcion.Descripcion_Tabla("CODCLIENTE", "PRESTAMOCLIENTE", _
                                                        "NUMCLIENTE", TextBox3.Text, EmpCodigo)
                Label5.Text = funcion.Descripcion_Tabla("RTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "PRESTAMOCLIENTE", _
                                                        "NUMCLIENTE", TextBox3.Text, EmpCodigo)
                TextBox8.Focus()
            Else
                TextBox3.Text = ""
                TextBox3.Tag = 0
                Label5.Text = ""
                TextBox3.Focus()
            End If
            e.Handled = True
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        Dim KeyAscii As Long
        KeyAscii = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TxtMoneda6.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TxtMoneda6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda6.KeyPress
        Dim KeyAscii As Long
        KeyAscii = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TxtMoneda1.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TextBox5.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            ComboBox1.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TextBox4.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Long
        KeyAscii = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TxtMoneda4.Focus()
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("PRESTAMOCODEUDOR",
                         "LTRIM(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE))",
                         "CODCODEUDOR", "NUMCODEUDOR", "Buscar Codeudor",
                         "ELIMINADO = 0 AND CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox4.Tag = Campo_clave_tablas
                TextBox4.Text = Campo_numero_tablas
                Label7.Text = Campo_descripcion_tablas
            End If
            KeyAscii = 0
        End If

        If KeyAscii = 43 Then
            Dim CliEndR As New CodeudorRapido
            If TextBox4.Text = "" Then
                CliEndR.Tag = 0
            Else
                CliEndR.Tag = TextBox4.Tag
            End If
            Dim Resp As DialogResult
            Resp = CliEndR.ShowDialog()
            If Resp = 1 Then
                TextBox4.Text = CliEndR.TextBox1.Text
                TextBox4.Tag = funcion.Descripcion_Tabla("CODCODEUDOR", "PRESTAMOCODEUDOR",
                                                        "NUMCODEUDOR", TextBox4.Text, EmpCodigo)
                Label7.Text = funcion.Descripcion_Tabla("RTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "PRESTAMOCODEUDOR",
                                                        "NUMCODEUDOR", TextBox4.Text, EmpCodigo)
                TextBox4.Focus()
            Else
                TextBox4.Text = ""
                TextBox4.Tag = 0
                Label7.Text = ""
                TextBox4.Focus()
            End If
            e.Handled = True
        End If


        If KeyAscii = 0 Then
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub


    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Long
        KeyAscii = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TextBox3.Focus()
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("TIPOPRESTAMO", "DESTIPOPRESTAMO", "CODTIPOPRESTAMO", "NUMTIPOPRESTAMO", "Buscar Tipo de Préstamo", _
                         "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox6.Tag = Campo_clave_tablas
                TextBox6.Text = Campo_numero_tablas
                Label17.Text = Campo_descripcion_tablas
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TxtMoneda5.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub ComboBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TextBox7.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus()
            Case Keys.Down
                Fecha1.Focus()
        End Select
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox6.Focus()
            Case Keys.Down
                TextBox8.Focus()
            Case Keys.F1
                Buscar_Tabla("PRESTAMOCABECERA PC " & _
                 "INNER JOIN PRESTAMOCLIENTE C " & _
                 "ON PC.CODCLIENTE = C.CODCLIENTE " & _
                 "INNER JOIN EMPRESA E " & _
                 "ON PC.CODEMPRESA = E.CODEMPRESA " & _
                 " WHERE PC.ELIMINADO = 0 AND PC.SALDOCAPITAL > 0 AND PC.SALDOINTERES > 0 " & _
                 " AND C.NUMCLIENTE = '" & _
                 TextBox3.Text.Trim.Replace("'", "''") & "' " & _
                 " UNION ALL " & _
                 "SELECT PS.CODPRESTAMO AS CODIGO, " & _
                 "RTRIM(PS.NUMPRESTAMO) AS NUMCODIGO, " & _
                 "CONVERT(VARCHAR(10),PS.FECHAENTREGA,103) AS DESCRIPCION, " & _
                 " ROUND(PS.SALDOCAPITAL + PS.SALDOINTERES,0) AS CAMPO1, " & _
                 "RTRIM(E.NOMFANTASIA) AS CAMPO2 " & _
                 "FROM ASOCIACIONPRESTAMOCAB PS " & _
                 "INNER JOIN ASOCIACIONSOCIOS S " & _
                 " ON PS.CODSOCIO = S.CODSOCIO " & _
                 "INNER JOIN EMPRESA E " & _
                 "ON PS.CODEMPRESA = E.CODEMPRESA " & _
                 " WHERE PS.ELIMINADO = 0 " & _
                 " AND PS.SALDOCAPITAL > 0 AND PS.SALDOINTERES > 0 AND S.NUMSOCIO = '" & _
                 TextBox3.Text.Trim.Replace("'", "''") & "' /*", _
                 "CONVERT(VARCHAR(10),PC.FECHAENTREGA,103)", "PC.CODPRESTAMO", "PC.NUMPRESTAMO", _
                 "Buscar Préstamos Vigentes", "", "*/", "", _
                 "ROUND(PC.SALDOCAPITAL + PC.SALDOINTERES,0)", "Saldo", _
                 "RTRIM(E.NOMFANTASIA)", "Empresa", "", "", "", "", "")
        End Select
    End Sub

    Private Sub TextBox8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox8.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()
            Case Keys.Down
                TxtMoneda6.Focus()
            Case Keys.F1
                Buscar_Tabla("PRESTAMOCABECERA PC " & _
                 "INNER JOIN PRESTAMOCLIENTE C " & _
                 "ON PC.CODCLIENTE = C.CODCLIENTE " & _
                 "INNER JOIN EMPRESA E " & _
                 "ON PC.CODEMPRESA = E.CODEMPRESA " & _
                 " WHERE PC.ELIMINADO = 0 AND PC.SALDOCAPITAL > 0 AND PC.SALDOINTERES > 0 " & _
                 " AND C.NUMCLIENTE = '" & _
                 TextBox3.Text.Trim.Replace("'", "''") & "' " & _
                 " UNION ALL " & _
                 "SELECT PS.CODPRESTAMO AS CODIGO, " & _
                 "RTRIM(PS.NUMPRESTAMO) AS NUMCODIGO, " & _
                 "CONVERT(VARCHAR(10),PS.FECHAENTREGA,103) AS DESCRIPCION, " & _
                 " ROUND(PS.SALDOCAPITAL + PS.SALDOINTERES,0) AS CAMPO1, " & _
                 "RTRIM(E.NOMFANTASIA) AS CAMPO2 " & _
                 "FROM ASOCIACIONPRESTAMOCAB PS " & _
                 "INNER JOIN ASOCIACIONSOCIOS S " & _
                 " ON PS.CODSOCIO = S.CODSOCIO " & _
                 "INNER JOIN EMPRESA E " & _
                 "ON PS.CODEMPRESA = E.CODEMPRESA " & _
                 " WHERE PS.ELIMINADO = 0 " & _
                 " AND PS.SALDOCAPITAL > 0 AND PS.SALDOINTERES > 0 AND S.NUMSOCIO = '" & _
                 TextBox3.Text.Trim.Replace("'", "''") & "' /*", _
                 "CONVERT(VARCHAR(10),PC.FECHAENTREGA,103)", "PC.CODPRESTAMO", "PC.NUMPRESTAMO", _
                 "Buscar Préstamos Vigentes", "", "*/", "", _
                 "ROUND(PC.SALDOCAPITAL + PC.SALDOINTERES,0)", "Saldo", _
                 "RTRIM(E.NOMFANTASIA)", "Empresa", "", "", "", "", "")
        End Select
    End Sub
End Class
End Namespace
