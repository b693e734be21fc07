' Handles saving, cancelling, deleting, browsing, searching and loading of one client loan on this
' form. Grabar checks the required boxes and the generated installments. It then inserts a new
' loan with the next promissory-note number, or updates the loaded one, depending on the save
' button's caption. It then unlocks fields, offers printouts and moves to a new or the last
' record. The browse methods move the binding position over dtCodigo and call AsignarDataBinds,
' which fills the controls from the selected loan. TextBox6.Tag holds the loan code that saving,
' deleting, printing and loading all read.
Imports System.Data.SqlClient

Namespace Prestamos
Partial Public Class PrestamoCliente_ALLAVEX
    Inherits System.Windows.Forms.Form

#Region "#Variables"

#End Region

    ''' <summary>
    ''' Checks run in order and the first failing one shows its message, focuses that box and leaves
    ''' without saving, so at most one message appears per attempt.
    ''' </summary>
    Private Sub Grabar()
        If TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese una Solicitud")
            TextBox1.Focus()
            Exit Sub
        End If
        If TextBox2.Text.Trim = "" Then
            Mensaje("Ingrese Estado del Préstamo")
            TextBox2.Focus()
            Exit Sub
        End If
        If TextBox6.Text.Trim = "" Then
            Mensaje("Ingrese un Número de Prestamo")
            TextBox6.Focus()
            Exit Sub
        End If

        ' The constant must be numeric, not just filled in, so an empty or non-numeric text both
        ' stop the save here.
        If Not IsNumeric(TxtMoneda10.Text) Then
            Mensaje("Ingrese la constante")
            TxtMoneda10.Focus()
            Exit Sub
        End If

        If Fecha3.FechaCadena = "" Then
            Mensaje("Ingrese el Primer Vencimiento")
            Fecha3.Focus()
            Exit Sub
        End If
        If Fecha2.FechaCadena = "" Then
            Mensaje("Ingrese la Fecha de Entrega")
            Fecha2.Focus()
            Exit Sub
        End If
        If TxtMoneda2.Text.Trim = "" Then
            Mensaje("Ingrese el importe de Cuota")
            TxtMoneda2.Focus()
            Exit Sub
        End If
        ' The installment table must already be generated; focus goes to the installment amount
        ' box because that is where the installments are produced from.
        If dtDetalle.Rows.Count = 0 Then
            Mensaje("Debe generar las cuotas")
            TxtMoneda2.Focus()
            Exit Sub
        End If

        ' Only the exact caption "&Grabar" inserts; any other caption takes the update branch with
        ' the code already in TextBox6.Tag.
        If cmdGrabar.Text = "&Grabar" Then

            ' Finds the voucher type of the current company whose description contains PAGAR; its
            ' code drives the promissory-note numbering below.
            Dim codTipoAd As Long = funcion.ExecuteScalar(" SELECT CODCOMPROBANTE " & vbCrLf & _
                                                      " FROM TIPOCOMPROBANTE " & vbCrLf & _
                                                      " WHERE DESCOMPROBANTE LIKE '%PAGAR%' AND CODEMPRESA = " & EmpCodigo & " ")

            Dim nro As String = SentPrestamo.UltimoNumeroPagare(codTipoAd, IpMaquina, EmpCodigo, SucCodigo)

            ' The next note number is the last one plus one: a last number of "41" gives 42, and
            ' an empty result gives Val("") = 0, so 1.
            lblNroPagare.Text = Val(nro) + 1
            ' The amount boxes go in as their TxtMonedaBase, a number with "." before its decimals
            ' ("1.5000" for a constant of 1,5), as Modificar_ALLAVEX sends them. The whole-unit
            ' boxes and labels (charge, requested amount, insurance, totals) go in as their text
            ' without separators: "50.000" becomes "50000".
            TextBox6.Tag = SentPrestamo.Insertar_ALLAVEX(Fecha2.FechaCadena, Val(TextBox3.Tag), Val(TextBox1.Tag), Val(TextBox7.Tag), TxtMoneda5.TxtMonedaBase, TxtMoneda6.TxtMonedaBase, TextBox4.Text, TxtMoneda1.TxtMonedaBase, TxtMoneda3.TxtMonedaBase.Replace(",", "."), lblInteresTOTAL.Text.Replace(".", ""), lblCuotaTOTAL.Text.Replace(".", ""), Fecha3.FechaCadena, SucCodigo, dtDetalle, UsuCodigo, EmpCodigo, TxtMoneda10.TxtMonedaBase, Val(TextBox2.Tag), TxtMoneda13.TxtMonedaBase, Val(lblNroPagare.Text), txtGastoAdministrativo.Text.Replace(",", ".").Replace(".", ""), txtMontoSolicitado.Text.Replace(",", ".").Replace(".", ""), lblSaldoTOTAL.Text.Trim().Replace(".", "").Replace(",", ""), TxtMoneda14.TxtMonedaBase, TxtSeguro.Text.Replace(",", ".").Replace(".", ""))
            ' Insertar_ALLAVEX returns the new loan code into TextBox6.Tag; the note counter
            ' advances only for a positive code, so a failed insert does not use up a number.
            If Val(TextBox6.Tag) > 0 Then
                SentPrestamo.AvanzarUltimoNumeroPagare(codTipoAd, IpMaquina, EmpCodigo, SucCodigo)
                Mensaje("Registro guardado correctamente")
            Else
                Mensaje("El registro no se ha guardado")
                Exit Sub
            End If

        Else
            ' The update sends fewer values than the insert: no note number, requested amount,
            ' administrative charge, insurance or totals, and TxtMoneda3 goes without the comma
            ' replacement.
            If SentPrestamo.Modificar_ALLAVEX(Val(TextBox6.Tag), RTrim(TextBox6.Text), Fecha2.FechaCadena, Val(TextBox3.Tag), Val(TextBox1.Tag), Val(TextBox7.Tag), TxtMoneda5.TxtMonedaBase, TxtMoneda6.TxtMonedaBase, TextBox4.Text, TxtMoneda1.TxtMonedaBase, TxtMoneda3.TxtMonedaBase, TxtMoneda12.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, Fecha3.FechaCadena, SucCodigo, dtDetalle, UsuCodigo, EmpCodigo, TxtMoneda10.TxtMonedaBase, Val(TextBox2.Tag)) Then
                Mensaje("Registro Modificado")
            Else

                Mensaje("Registro No se Modifico")

                Exit Sub
            End If

        End If

        ' These steps run only after a successful insert or update, because both failure paths
        ' leave the sub first.
        TextBox3.ReadOnly = False
        TextBox4.ReadOnly = False
        TextBox7.ReadOnly = False
        TxtMoneda5.ReadOnly = False
        TxtMoneda6.ReadOnly = False
        TxtMoneda1.ReadOnly = False
        TxtMoneda3.ReadOnly = False
        TxtMoneda4.ReadOnly = False

        TxtMoneda12.ReadOnly = False
        TxtMoneda11.ReadOnly = False
        HabilitarBotones()
        cmdNuevo.Focus()
        CargarDatos = True
        ' In edit mode only the caption is restored; otherwise the note and the two settlement
        ' printouts are offered, each with its own yes/no prompt.
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        Else

            infPagare2()
            ImprimirLiquidacionALLAVEX()


            ImprimirLiquidacionParaFirmar()

        End If
        ' With CheckBox1 ticked the form is cleared for another entry; otherwise it jumps to the
        ' last loan, which reloads its bindings.
        If CheckBox1.Checked = True Then
            Nuevo()
        Else
            Ultimo()
        End If
    End Sub


    ''' <summary>
    ''' Prints the highest NUMPAGARE recorded for the current loan, or '0' when it has none; the
    ''' viewer is opened non-modally, so Grabar continues while it is shown.
    ''' </summary>
    Private Sub infPagare2()
        If MsgBox("¿Desea imprimir el Pagare?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Pagare") = MsgBoxResult.Yes Then
            Dim nroPagare As String = funcion.ExecuteScalar("SELECT ISNULL(MAX(NUMPAGARE), '0') FROM PAGARE WHERE CODPRESTAMO = " & Val(TextBox6.Tag) & "")
            Ver = New VerInformes
            reporte = New Reportes.impPagareWELRODOR()
            reporte.SetDataSource(informe.infPagare(nroPagare))
            Ver.MyCrystalReportViewer1.DisplayGroupTree = False
            Ver.MyCrystalReportViewer1.ReportSource = reporte
            Ver.WindowState = FormWindowState.Maximized
            Ver.Show()
        End If
    End Sub


    ''' <summary>
    ''' The filter limits the settlement report to the current loan code. TxtMoneda5 is passed as
    ''' its displayed text, not its TxtMonedaBase value.
    ''' </summary>
    Private Sub ImprimirLiquidacionParaFirmar()
        Dim Where As String = ""
        Where = " AND P.CODPRESTAMO = " & Val(TextBox6.Tag) & " "
        If MsgBox("¿Desea imprimir la Liquidación?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Liquidación") = MsgBoxResult.Yes Then
            Dim porcentaje As Byte = 1
            Ver = New VerInformes
            reporte = New Reportes.InfLiquidacionPrestamoClienteNuevo2()


            reporte.SetDataSource(informe.infLiquidacionPrestamoCliente2("", "", "", "", Val(TextBox7.Tag), "", TxtMoneda5.Text, canDecimales, porcentaje, Where, 0))

            Ver.MyCrystalReportViewer1.DisplayGroupTree = False
            Ver.MyCrystalReportViewer1.ReportSource = reporte
            Ver.WindowState = FormWindowState.Maximized
            Ver.Show()
        End If
    End Sub


    ''' <summary>
    ''' Cancelling in edit mode only restores the caption and keeps the shown values; a cancelled
    ''' new entry clears the form and calls VerificarDatos.
    ''' </summary>
    Private Sub Cancelar()
        TxtMoneda3.ReadOnly = False
        TxtMoneda4.ReadOnly = False

        TxtMoneda12.ReadOnly = False

        HabilitarBotones()
        cmdNuevo.Focus()
        CargarDatos = True

        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        Else
            Limpiar()
            VerificarDatos()
        End If


    End Sub

    ''' <summary>
    ''' Nothing happens unless a loan code is loaded; after confirmation the record's values go to
    ''' SentPrestamo.Eliminar with an empty string and "0" in two of its positions.
    ''' </summary>
    Private Sub Eliminar()

        If Val(TextBox6.Tag) <> 0 Then
            Dim frm = New frmMensaje
            frm.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
            frm.ShowDialog()
            If frm.DialogResult = Windows.Forms.DialogResult.Yes Then
                If SentPrestamo.Eliminar(Val(TextBox6.Tag), RTrim(TextBox6.Text), Fecha2.FechaCadena, Val(TextBox3.Tag), Val(TextBox1.Tag), Val(TextBox7.Tag), TxtMoneda5.TxtMonedaBase, TxtMoneda6.TxtMonedaBase, RTrim(TextBox4.Text), TxtMoneda1.TxtMonedaBase, "", TxtMoneda3.TxtMonedaBase, TxtMoneda12.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, Fecha3.FechaCadena, "0", SucCodigo, UsuCodigo, EmpCodigo) Then

                    ' The form is cleared and rechecked only when the delete succeeds; a failure
                    ' keeps the shown loan.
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

    ''' <summary>
    ''' Each browse method calls VerificarDatos, then moves the binding position over dtCodigo, then
    ''' reloads the controls through AsignarDataBinds.
    ''' </summary>
    Private Sub Primero()

        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = 0
        AsignarDataBinds()

    End Sub

    Private Sub Anterior()

        VerificarDatos()
        ' The binding manager keeps the position inside the row range, so stepping before the
        ' first or after the last row stays on that row.
        Me.BindingContext(dtCodigo).Position -= 1
        AsignarDataBinds()

    End Sub

    Private Sub Siguiente()

        VerificarDatos()
        Me.BindingContext(dtCodigo).Position += 1
        AsignarDataBinds()

    End Sub

    Private Sub Ultimo()

        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
        AsignarDataBinds()

    End Sub

    Private Sub Buscar()

        ' The search lists loans that are not deleted and belong to the current company, showing
        ' client name, loan number, request number and delivery date; Campo_clave_tablas receives
        ' the chosen loan code.
        Buscar_Tabla("PRESTAMOCABECERA PC INNER JOIN PRESTAMOSOLICITUD PS ON PC.CODSOLICITUD = PS.CODSOLICITUD INNER JOIN PRESTAMOCLIENTE CL ON PC.CODCLIENTE = CL.CODCLIENTE", "LTRIM(RTRIM(CL.APELLIDO)+ ' ' + RTRIM(CL.NOMBRE))", "PC.CODPRESTAMO", "CAST(PC.NUMPRESTAMO AS VARCHAR)", "Buscar Préstamo", "PC.ELIMINADO = 0 AND PC.CODEMPRESA = ", "", "", "RTRIM(PS.NUMSOLICITUD)", "Solicitud Nº", "CONVERT(VARCHAR(10), PC.FECHAENTREGA, 103)", "Entrega")
        ' A key of 0 means nothing was picked, and the form is left as it was.
        If CDbl(Campo_clave_tablas) <> 0 Then

            TextBox6.Tag = Campo_clave_tablas
            AsignarDataBindsBuscar(Campo_clave_tablas)

        End If

    End Sub

    ''' <summary>
    ''' Clears every binding that AsignarDataBinds adds. Adding a second binding to a property that
    ''' is already bound throws, so each control bound there must be cleared here.
    ''' </summary>
    Private Sub LimpiarDatabinds()
        DataBindings.Clear()
        txtPorcentaje.DataBindings.Clear()

        txtGastoAdministrativo.DataBindings.Clear()
        txtMontoSolicitado.DataBindings.Clear()


        TextBox6.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        Label7.DataBindings.Clear()
        TxtMoneda1.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        Fecha2.DataBindings.Clear()
        Fecha3.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        TextBox7.DataBindings.Clear()
        Label11.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()

        TxtMoneda3.DataBindings.Clear()

        TxtMoneda4.DataBindings.Clear()


        TxtMoneda5.DataBindings.Clear()

        TxtMoneda6.DataBindings.Clear()
        TxtMoneda10.DataBindings.Clear()


        TxtMoneda11.DataBindings.Clear()

        TxtMoneda12.DataBindings.Clear()

        TxtMoneda13.DataBindings.Clear()

        TextBox2.DataBindings.Clear()
        Label20.DataBindings.Clear()
        Label21.DataBindings.Clear()

        TxtSeguro.DataBindings.Clear()

    End Sub

    Private Sub AsignarDataBinds()

        LimpiarDatabinds()
        ' The Tag follows dtCodigo's current row, and that code is then read back with Val to
        ' fetch the loan's description row.
        TextBox6.DataBindings.Add(New Binding("Tag", dtCodigo, "CODPRESTAMO"))
        dtDescripcion.Rows.Clear()
        dtDescripcion = SentPrestamo.DsRecorrerDescripcion_ALLAVEX(Val(TextBox6.Tag))
        TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPRESTAMO"))

        TextBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSOLICITUD"))
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSOLICITUD"))

        TextBox3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCLIENTE"))
        TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCLIENTE"))

        Label7.DataBindings.Add(New Binding("Text", dtDescripcion, "CLIENTE"))

        TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "PLAZO"))

        Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAENTREGA"))
        Fecha3.DataBindings.Add(New Binding("Text", dtDescripcion, "PRIMERVENCIMIENTO"))

        TextBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODESTADOPRESTAMO"))

        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMESTADOPRESTAMO"))
        Label21.DataBindings.Add(New Binding("Text", dtDescripcion, "DESESTADOPRESTAMO"))

        TextBox7.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
        TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))
        Label11.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMONEDA"))

        ' Runs after the currency is bound and before any amount box is bound.
        DecimalMoneda()

        TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "CAPITAL"))

        TxtMoneda2.DataBindings.Add(New Binding("Text", dtDescripcion, "IMPORTECUOTA"))


        TxtMoneda3.DataBindings.Add(New Binding("Text", dtDescripcion, "PORINTERES"))


        txtPorcentaje.DataBindings.Add(New Binding("Text", dtDescripcion, "PORINTERES"))
        ' The annual rate is the monthly rate times 12, e.g. 2.5 gives 30; CDec needs PORINTERES
        ' to hold a number.
        txtPorcentajeAnual.Text = (CDec(txtPorcentaje.Text) * 12).ToString()

        txtGastoAdministrativo.DataBindings.Add(New Binding("Text", dtDescripcion, "GASTOADMINISTRATIVO"))
        txtMontoSolicitado.DataBindings.Add(New Binding("Text", dtDescripcion, "MONTOSOLICITADO"))


        TxtSeguro.DataBindings.Add(New Binding("Text", dtDescripcion, "IMPORTESEGURO"))


        TxtMoneda4.DataBindings.Add(New Binding("Text", dtDescripcion, "SALDO"))

        TxtMoneda12.DataBindings.Add(New Binding("Text", dtDescripcion, "INTERES"))


        TxtMoneda5.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION1"))

        TxtMoneda6.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION2"))


        TxtMoneda10.DataBindings.Add(New Binding("Text", dtDescripcion, "CONSTANTE"))
        TxtMoneda11.DataBindings.Add(New Binding("Text", dtDescripcion, "RELACION"))
        TxtMoneda13.DataBindings.Add(New Binding("Text", dtDescripcion, "GASTOSADMINISTRATIVOS"))

        Label20.DataBindings.Add(New Binding("Tag", dtDescripcion, "TIPOPLAZO"))
        ' A TIPOPLAZO of "D" shows the term in days; any other value shows it in months.
        If Label20.Tag = "D" Then
            Label20.Text = "Días"
        Else
            Label20.Text = "Mes/es"
        End If

        TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "CUOTAS"))

        ' cuotas is only replaced when the row has an installment count, so an empty value keeps
        ' the previous count.
        If TextBox5.Text.Trim <> "" Then
            cuotas = TextBox5.Text
        End If
        ' Each amount box is passed its own bound text through TextoSQL.
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)

        TxtMoneda3.TextoSQL(TxtMoneda3.Text)

        TxtMoneda4.TextoSQL(TxtMoneda4.Text)
        TxtMoneda5.TextoSQL(TxtMoneda5.Text)

        TxtMoneda6.TextoSQL(TxtMoneda6.Text)
        TxtMoneda12.TextoSQL(TxtMoneda12.Text)
        TxtMoneda10.TextoSQL(TxtMoneda10.Text)
        TxtMoneda11.TextoSQL(TxtMoneda11.Text)
        TxtMoneda13.TextoSQL(TxtMoneda13.Text)

        ' Bindings are dropped once the values are copied, so the controls keep their text but
        ' stop following dtDescripcion; then the installment detail of the loaded loan is loaded.
        LimpiarDatabinds()
        CargarDetalle()
    End Sub

End Class
End Namespace
