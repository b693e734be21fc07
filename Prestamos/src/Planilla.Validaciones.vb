' Validates and navigates the header fields of a payment sheet form, and keeps its detail grid and
' totals up to date. Validated events look up branch, voucher type, currency and supplier codes,
' and the voucher lookup fills the next voucher number and this machine's printer. The currency
' choice drives exchange-rate loading and the decimal places of every amount box. AgregarDetalle
' checks the entered amount, rebuilds the detail table and grid, and recalculates totals through
' MakeTotales. Validaciones gates saving: it allows one sheet per supplier per calendar month and
' requires branch, supplier and an ordered date range.
Namespace Prestamos
Partial Public Class Planilla
    Inherits System.Windows.Forms.Form

    '-------------------------------------------- Mantenimiento--------------------------------------------
    Private Sub FECHA1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        ' Up and Down follow a fixed chain of fields: TxtMoneda2, TextBox17, TextBox3, Fecha1,
        ' TextBox6.
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()
            Case Keys.Down
                TextBox6.Focus()
        End Select
    End Sub


    Private Sub TextBox17_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox17.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda2.Focus()
            Case Keys.Down
                TextBox3.Focus()
        End Select

    End Sub

    ''' <summary>
    ''' TextBox17.Tag (the branch) and IpMaquina are part of every filter below, so the branch must
    ''' be resolved before the voucher type gives correct printer and number data.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated

        Mensajes(Funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox3, Label20, "CODCOMPROBANTE", "TIPOCOMPROBANTE", "DESCOMPROBANTE", "NUMTIPOCOMPRO", EmpCodigo))
        If TextBox3.Text.Trim.Length = 0 Then
            TextBox3.Tag = 0
            Label20.Text = ""
            Textbox4.Text = ""
        End If

        ' The number and printer lookup runs only while the form is editable and the voucher field
        ' can be typed into.
        If cmdGrabar.Enabled = True And TextBox3.ReadOnly = False Then
            If TextBox3.Tag <> 0 Then
                nomImpresora = ""
                Try
                    ' Each filter string ends in the IP column name, and IpMaquina is passed next
                    ' to it, so the lookup is per machine.
                    nomImpresora = Funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & TextBox17.Tag & " AND CODCOMPROBANTE = " & TextBox3.Tag & " AND IP", IpMaquina, EmpCodigo)
                    If Funcion.Validar_Tabla_cod_string("ULTIMO", "DETPC", "CODSUCURSAL = " & TextBox17.Tag & " AND CODCOMPROBANTE = " & TextBox3.Tag & " AND IP", IpMaquina, EmpCodigo) = True Then
                        Textbox4.Text = Funcion.Descripcion_Tabla("ULTIMO", "DETPC", "CODSUCURSAL = " & TextBox17.Tag & " AND CODCOMPROBANTE = " & TextBox3.Tag & " AND IP", IpMaquina, EmpCodigo)
                    Else
                        Textbox4.Text = ""
                    End If
                    ' The next number is the last one used plus one, checked against the RANGO2
                    ' upper bound. For example, ULTIMO 120 with RANGO2 150 gives 121, while ULTIMO
                    ' 150 gives 151 and clears the field.
                    If Textbox4.Text <> "" Then
                        Textbox4.Text = Val(Textbox4.Text) + 1
                        If Val(Textbox4.Text) > Funcion.Validar_Tabla("RANGO2", "DETPC", "CODSUCURSAL = " & TextBox17.Tag & " AND CODCOMPROBANTE = " & TextBox3.Tag & " AND IP", IpMaquina, EmpCodigo) Then
                            Textbox4.Text = ""

                        End If

                    End If
                Catch
                    ' Textbox4 is emptied here, so the Finally block below also shows the no-range
                    ' message and refocuses the voucher field.
                    Mensajes("A ocurrido un error con el nombre de impresora y el último número de comprobante")
                    nomImpresora = ""
                    TextBox3.Tag = 0
                    TextBox3.Text = ""
                    Label20.Text = ""
                    Textbox4.Text = ""

                Finally
                    ' Finally runs after both the normal path and the Catch path. An empty number
                    ' rejects the voucher outright, while a missing or invalid printer only warns
                    ' and keeps the voucher.
                    If Textbox4.Text = "" Then
                        Mensajes("Este comprobante no tiene un rango de número asignado")
                        nomImpresora = ""
                        TextBox3.Tag = 0
                        TextBox3.Text = ""
                        Label20.Text = ""
                        Textbox4.Text = ""
                        TextBox3.Focus()
                    Else
                        If nomImpresora = "" Or nomImpresora = "0" Then

                            Mensajes("Esta maquina no tiene definida una impresora válida")

                        Else

                            ' PrinterSettings.IsValid tells whether the named printer exists on
                            ' this machine. The document is used only for that check and is
                            ' disposed immediately.
                            Dim imp As New System.Drawing.Printing.PrintDocument()
                            imp.PrinterSettings.PrinterName = nomImpresora
                            If Not imp.PrinterSettings.IsValid Then
                                Mensajes("La impresora especificada no es válida")
                                nomImpresora = ""
                            End If
                            imp.Dispose()
                        End If

                    End If

                End Try
            Else
                nomImpresora = ""
                Textbox4.Text = ""
            End If

        End If
    End Sub

    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        Mensajes(Funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox6, Label21, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", EmpCodigo))

        ' An empty currency code falls back to the default currency. A filled code reloads rates
        ' only if either rate box is empty, so rates the user typed are kept.
        If cmdGrabar.Enabled = True Then
            If TextBox6.Text = "" Then
                MonedaPredeterminada()
            Else
                If TxtMoneda2.Text = "" Or TxtMoneda1.Text = "" Then
                    MonedaCotizacion()
                End If
            End If
        End If

        ' A second rate of "0" is replaced by the first rate.
        If TxtMoneda2.Text = "0" Then
            TxtMoneda2.Text = TxtMoneda1.Text
        End If
    End Sub
    Private Sub TextBox17_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox17.Validated
        Mensajes(Funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox17, Label31, "CODSUCURSAL", "SUCURSAL", "DESSUCURSAL", "NUMSUCURSAL", EmpCodigo))
    End Sub
    ''' <summary>
    ''' Loads the currency ranked first by PRIORIDAD, then sets decimals and rates for it. On any
    ''' failure the currency fields are reset to empty with Tag 0.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Try
            Dim DsMoneda As New DataSet
            DsMoneda = Funcion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")
            TextBox6.DataBindings.Clear()
            Label21.DataBindings.Clear()
            ' Adding a binding copies the first row's values into the controls, and clearing the
            ' bindings keeps those values while detaching the controls from the DataSet.
            Label21.DataBindings.Add(New Binding("Text", DsMoneda, "Table.DESMONEDA"))
            TextBox6.DataBindings.Add(New Binding("Text", DsMoneda, "Table.NUMMONEDA"))
            TextBox6.DataBindings.Add(New Binding("Tag", DsMoneda, "Table.CODMONEDA"))
            TextBox6.DataBindings.Clear()
            Label21.DataBindings.Clear()
            DecimalMoneda()
            MonedaCotizacion()
        Catch
            TextBox6.Tag = 0
            TextBox6.Text = ""
            Label21.Text = ""
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Loads the sale rates for the selected currency at the Fecha1 date. Any exception is
    ''' swallowed, so an empty rate box is the only sign of failure, and the Finally block warns
    ''' about it.
    ''' </summary>
    Private Sub MonedaCotizacion()

        Try

            Dim DsCotizacion As New DataSet
            ' Decimal places for the rate boxes are set before the rate values are written into
            ' them.
            DecimalCotizacion()

            DsCotizacion = Funcion.Moneda_Cotizacion(EmpCodigo, TextBox6.Tag, Fecha1.FechaCadena)

            TxtMoneda1.DataBindings.Clear()
            TxtMoneda2.DataBindings.Clear()

            TxtMoneda1.DataBindings.Add(New Binding("Text", DsCotizacion, "Table.Cotizacion1Venta"))
            TxtMoneda2.DataBindings.Add(New Binding("Text", DsCotizacion, "Table.Cotizacion2Venta"))
            '' No sacar esto
            TxtMoneda1.DataBindings.Clear()
            TxtMoneda2.DataBindings.Clear()
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)


        Catch
        Finally
            If (TxtMoneda1.Text.Length = 0 Or TxtMoneda2.Text.Length = 0) Then
                Mensajes("No existe una cotización cargada para la fecha " & Fecha1.FechaCadena & " , por favor ingrese una")
            End If

        End Try

        ' Runs on every path, even when no rate was found.
        DecimalMoneda()

    End Sub



    ''' <summary>
    ''' A currency whose DECIMALES value is zero, or that is not found (Val of empty text is 0),
    ''' formats all eight amount boxes with no decimals. Any other value uses CANDECIMALESIMPORTE.
    ''' </summary>
    Sub DecimalMoneda()
        decimales = Val(Funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "NUMMONEDA", TextBox6.Text, EmpCodigo))


        If decimales = 0 Then
            Candecimales = 0
        Else
            Candecimales = CANDECIMALESIMPORTE
        End If

        TxtMoneda3.TxtMonedaDecimales = Candecimales
        TxtMoneda4.TxtMonedaDecimales = Candecimales
        TxtMoneda5.TxtMonedaDecimales = Candecimales
        TxtMoneda6.TxtMonedaDecimales = Candecimales
        TxtMoneda7.TxtMonedaDecimales = Candecimales
        TxtMoneda8.TxtMonedaDecimales = Candecimales
        TxtMoneda9.TxtMonedaDecimales = Candecimales
        TxtMoneda12.TxtMonedaDecimales = Candecimales

    End Sub

    ''' <summary>
    ''' Rate boxes get CANDECIMALESIMPORTE decimals when the company's DecimalPrincipal setting is
    ''' true, otherwise none.
    ''' </summary>
    Sub DecimalCotizacion()
        If Funcion.DecimalPrincipal(EmpCodigo) = True Then
            TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda2.TxtMonedaDecimales = CANDECIMALESIMPORTE
        Else
            TxtMoneda1.TxtMonedaDecimales = 0
            TxtMoneda2.TxtMonedaDecimales = 0
        End If
    End Sub


    Private Sub dgDetalle_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgDetalle.MouseUp
        ' When the form is not editable, grid clicks only move focus to the New button.
        If cmdGrabar.Enabled = False Then
            cmdNuevo.Focus()
            Exit Sub
        End If

        Try

            ' linea is the 1-based position of the clicked row: CurrentRowIndex 0 gives linea 1
            ' and selects row 0.
            linea = dgDetalle.CurrentRowIndex + 1
            dgDetalle.Select(linea - 1)
            CargarLinea()

        Catch
        Finally
            ' Focus lands on the payment amount even if loading the line failed.
            TxtMoneda7.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Sums TotalComision and Totalneto over every detail row. An empty table skips the loop (last
    ''' index -1), so all totals show 0. Each row needs numeric values in these columns, or CDec
    ''' fails.
    ''' </summary>
    Private Sub MakeTotales()


        Dim ffila As Long = 0
        Dim flastfila As Long = detPlanilla.Rows.Count - 1
        Dim tOTALpAGO As Decimal
        Dim totComi As Decimal
        Dim tothaberCR As Decimal
        Dim totimporte As Decimal
        Dim css As Long

        For css = ffila To flastfila
            tOTALpAGO = tOTALpAGO + CDec(detPlanilla.Rows(css)("ImporteCuota"))
            totComi = totComi + CDec(detPlanilla.Rows(css)("TotalComision"))
            tothaberCR = tothaberCR + CDec(detPlanilla.Rows(css)("Totalneto"))
        Next

        TxtMoneda12.Text = tothaberCR
        TxtMoneda12.TextoSQL(TxtMoneda12.Text)
        TxtMoneda8.Text = totComi
        TxtMoneda8.TextoSQL(TxtMoneda8.Text)

        With TxtMoneda9
            ' The total is net plus commission: nets 100 and 50 with commissions 5 and 2 show 150,
            ' 7 and 157.
            .Text = (CDec(tothaberCR) + CDec(totComi))
            .TextoSQL(.Text)
        End With
    End Sub

    ''' <summary>
    ''' Reads the "Importe Pago" and "Retencion" columns and shows payment minus retention, so 200
    ''' paid with 20 retained displays 180.
    ''' </summary>
    Private Sub MakeTotaleseliminar()

        Dim ffila As Long = 0
        Dim flastfila As Long = detPlanilla.Rows.Count - 1
        Dim tOTALpAGO As Decimal
        Dim totComi As Decimal
        Dim css As Long

        For css = ffila To flastfila
            tOTALpAGO = tOTALpAGO + CDec(detPlanilla.Rows(css)("Importe Pago"))
            totComi = totComi + CDec(detPlanilla.Rows(css)("Retencion"))
        Next


        TxtMoneda12.Text = tOTALpAGO
        TxtMoneda12.TextoSQL(TxtMoneda12.Text)
        TxtMoneda8.Text = totComi
        TxtMoneda8.TextoSQL(TxtMoneda8.Text)

        With TxtMoneda9
            .Text = (CDec(tOTALpAGO) - CDec(totComi))
            .TextoSQL(.Text)
        End With
    End Sub

    Sub BuscarPlanilla()

        ' Buscar_Tabla leaves the chosen key in campo_clave_tablas, and "0" means nothing was
        ' picked.
        Buscar_Tabla("PLANILLA P INNER JOIN TIPOCOMPROBANTE TC ON P.CODCOMPROBANTE = TC.CODCOMPROBANTE INNER JOIN SUCURSAL S ON P.CODSUCURSAL = S.CODSUCURSAL ", "CAST(P.NUMPLANILLA AS VARCHAR)+' / '+ TC.NUMTIPOCOMPRO ", " P.CODPLANILLA ", "CONVERT(VARCHAR(10), P.FECHAPLANILLA, 103)", "Planilla de Facturas Pagar", "P.CODEMPRESA = ", "", "", "S.NUMSUCURSAL", "Sucursal", "", "", "", "", "", "", "")

        If campo_clave_tablas <> "0" Then
            ' Me.Tag receives the key before the bindings are loaded from it.
            Me.Tag = campo_clave_tablas
            AsignarDataBindsBuscar(campo_clave_tablas)
            CargarDatos = True
        End If

    End Sub

    Private Sub dgDetalle_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgDetalle.Scroll
        ' Same guard as the mouse handler: scrolling a read-only grid sends focus to the New
        ' button.
        If cmdGrabar.Enabled = False Then
            cmdNuevo.Focus()
            Exit Sub
        End If
    End Sub

    Private Sub TxtMoneda2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda2.Validated
    End Sub

    Private Sub TxtMoneda7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda7.Validated
        ' The blank check applies only while EstadoDetalle is 2.
        If EstadoDetalle = 2 Then

            ' Esta parte se coloco para que no permita que pasen en blanco el valor
            If TxtMoneda7.Text = "" Then
                Mensaje("Introduzca un valor")
                TxtMoneda7.Focus()
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reaching this control, for example by tabbing past the amount, commits the current line to
    ''' the detail.
    ''' </summary>
    Private Sub Volcar2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Volcar2.GotFocus
        AgregarDetalle()

    End Sub

    Private Sub AgregarDetalle()
        ' An empty retention box becomes 0 so the Decimal conversion below cannot fail on blank
        ' text.
        If TxtMoneda6.Text = "" Then TxtMoneda6.Text = 0
        ' A typed, positive retention is taken as a fixed amount from its base-currency value, and
        ' the percentage is zeroed.
        If TxtMoneda6.ReadOnly = False And CType(TxtMoneda6.Text, Decimal) > 0 Then
            'Si es determinado en la Opción Retención la cantidad lo toma
            IMPORTERETENCION = CType(TxtMoneda6.TxtMonedaBase, Decimal)
            PORCENRETEN = 0
        End If

        If TxtMoneda7.Text.Trim = "" Then
            Mensaje("Introduzca un valor")
            TxtMoneda7.Focus()
            Exit Sub
        End If

        ' The payment may equal but not exceed the installment balance in TxtMoneda5. With a
        ' balance of 500, an entry of 600 is refused and 500 is accepted.
        If CType(TxtMoneda7.Text, Decimal) > CType(TxtMoneda5.Text, Decimal) Then
            Mensaje("Debe ingresar un importe menor al valor del Saldo de la Cuota")
            TxtMoneda7.Focus()
            Exit Sub
        End If

        IMPORTEPAGO = CType(TxtMoneda7.TxtMonedaBase, Decimal)

        '' Cargar detalle
        MakeDataSet()
        MakeDataStyle()


        ' The retention box is locked once a line has been added.
        TxtMoneda6.ReadOnly = True


        If detPlanilla.Rows.Count <> 0 Then
            Dim Columnas As DataGridCell
            dgDetalle.DataSource = detPlanilla
            ' The current cell moves to the first column of the last row, the one just added.
            Columnas = New DataGridCell(detPlanilla.Rows.Count - 1, 0)
            dgDetalle.CurrentCell = Columnas

        Else
            ' With no rows, styles and data source are removed so the grid shows nothing.
            dgDetalle.TableStyles.Clear()
            dgDetalle.DataSource = Nothing

        End If

        'Calcular los Totales
        MakeTotales()
        agregarNuevoDetalle()

    End Sub

    ''' <summary>
    ''' Checks run in order and stop at the first failure, returning False with focus on the
    ''' offending field. The duplicate-month check runs before the empty-supplier check and uses
    ''' TextBox5.Tag.
    ''' </summary>
    Function Validaciones() As Boolean
        Dim retvalue As Integer
        ' Looks for a sheet for the same supplier in the month and year of Fecha5. Single quotes
        ' in the date text are doubled so they stay inside the SQL literal.
        retvalue = Funcion.ExecuteScalar("SELECT ISNULL(MAX(CODPLANILLA),0) AS MAXIMO,ISNULL(MAX(CONVERT(VARCHAR(10),FECHAPLANILLA,103)),'') AS FECHA FROM PLANILLA " & vbCrLf _
                    + " where CODPROVEEDOR=" & TextBox5.Tag _
                                        & " AND MONTH(FECHAPLANILLA)=MONTH('" & Replace(Fecha5.Text.Trim, "'", "''") & "')" + " AND YEAR(FECHAPLANILLA)=YEAR('" & Replace(Fecha5.Text.Trim, "'", "''") & "')")
        If retvalue <> 0 Then
            Dim mes As String
            ' A second query fetches that sheet's date in dd/mm/yyyy form (style 103) for the
            ' message.
            mes = Funcion.ExecuteScalar("SELECT ISNULL(MAX(CONVERT(VARCHAR(10),FECHAPLANILLA,103)),'') AS FECHA FROM PLANILLA " & vbCrLf _
                                     + " where CODPLANILLA= " & CType(retvalue, String) & " ")
            men = "Ya se genero una planilla en este mes en fecha " & mes & " para este proveedor Favor Verifique...."

            MsgBox(men, MsgBoxStyle.DefaultButton1 + MsgBoxStyle.Critical, "Planilla")
            TextBox5.Focus()
            Return False
        End If

        If TextBox17.Text.Trim.Length = 0 Then
            Mensaje("Sucursal no puede quedar vacia. Favor Verifique....")
            TextBox17.Focus()
            Return False
        End If

        If TextBox5.Text.Trim.Length = 0 Then
            Mensaje("Casa Comercial no puede quedar vacia. Favor Verifique....")
            TextBox5.Focus()
            Return False
        End If
        If Fecha4.FechaCadena <> "" And Fecha5.FechaCadena <> "" Then
            ' Fecha4 is the start and Fecha5 the end. The range is checked only when both dates
            ' are filled, and equal dates pass.
            If Fecha5.FechaDate < Fecha4.FechaDate Then
                Mensaje("La fecha desde debe ser Menor")
                Fecha5.Focus()
                Return False
            End If
        End If
        Return True

    End Function


    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' Characters missing from StringCadena are swallowed, so Enter and the asterisk work only
        ' if StringCadena contains them.
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha4.Focus()
            End If
            ' An asterisk opens the supplier search and fills Tag, number and name from the chosen
            ' row. The asterisk itself is never typed.
            If KeyAscii = 42 Then
                Buscar_Tabla("PROVEEDOR", "LTRIM(RTRIM(APELLIDO))", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Casa Comercial", "", "", "", "", "", "", "", "", "", "", "", "")

                If campo_clave_tablas <> 0 Then
                    TextBox5.Tag = campo_clave_tablas

                    TextBox5.Text = campo_numero_tablas
                    Label13.Text = campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If

        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda1.Focus()
                ' Handled stops the arrow keys from doing their default action inside the box
                ' after focus moves.
                e.Handled = True
            Case Keys.Down
                TextBox1.Focus()
                e.Handled = True

        End Select
    End Sub

    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        ' An empty supplier only warns. The lookups below still run, and Tag is always set again
        ' from the typed number, replacing any key left by the asterisk search.
        If TextBox5.Text.Trim.Length = 0 Then
            Mensajes("Ingrese Casa Comercial")
            TextBox5.Focus()
        End If
        Mensaje(Funcion.descripcion_rango(TextBox5, Label13, "NUMPROVEEDOR", "PROVEEDOR", "LTRIM(RTRIM(APELLIDO))", EmpCodigo))
        TextBox5.Tag = Funcion.Validar_Tabla("CODPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", TextBox5.Text, EmpCodigo)

    End Sub

    Private Sub Fecha4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha4.TextChanged

    End Sub

    Private Sub Fecha4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha4.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        ' Uses the same StringCadena filter as the supplier box, and Enter moves on to the end
        ' date.
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0

        Else
            If KeyAscii = 13 Then
                Fecha5.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub Fecha4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha4.KeyDown
        ' Up goes back to the supplier and Down goes on to the end date.
        If e.KeyCode = Keys.Up Then
            TextBox5.Focus()

        ElseIf e.KeyCode = Keys.Down Then
            Fecha5.Focus()

        End If
    End Sub

End Class
End Namespace
