' Builds the loan's installment schedule into the dtDetalle table and shows it in the dgDetalle
' grid. GenerarCuotas drives the work: it empties dtDetalle, picks the DIRECTO or FRANCES builder
' from METODO, applies the grid style and binds the grid. Each builder reads its amounts from the
' form's TxtMoneda controls and its dates from Fecha3. It loops over the shared cuotas count,
' spacing due dates by plazo in months or days according to TipoPlazo. Option Strict Off lets the
' code mix formatted strings and numbers in row cells and sums through implicit conversion.
Option Strict Off
Option Explicit On 

Namespace Prestamos
Partial Public Class PrestamoCliente_ALLAVEX
    Inherits System.Windows.Forms.Form

#Region " Código generado por el Diseñador de Windows Forms "

#End Region
#Region " DataSet para Detalle "
#Region " DISEÑO DETALLE "
    ''' <summary>
    ''' Builds a read-only, unsortable style of ten text columns for the table named dtDetalle and
    ''' installs it as the grid's only style, so the grid shows just these columns, in this order
    ''' and at these widths.
    ''' </summary>
    Private Sub MakeStyleDetalle()
        Dim column As DataGridTextBoxColumn
        Dim dgTableStyle As New DataGridTableStyle

        ' Establece el nombre de la tabla, el nombre de la Tabla
        ' determina la vista para la cual se usa este tableStyles
        With dgTableStyle
            .MappingName = "dtDetalle"
            .AlternatingBackColor = Color.LightGray
            .AllowSorting = False
            .ReadOnly = True
        End With
        ' Para el DataGrid, la propiedad MappingName del objeto DataGridTableStyle
        ' se establece en el nombre de la tabla.  Para cada columna del DataGrid,
        ' la propiedad MappingName de del objeto DataGridColumnStyle se 
        ' establece al nombre de la columna.  Si no se establece correctamente,
        ' se usa un objeto DataGridTextBoxColumn predeterminado para la columna.
        ' Para cada columna, agrega las propiedades MappingName y HeaderText.

        '// NUMERO DE LINEA
        column = New DataGridTextBoxColumn()
        column.MappingName = "LIN"
        column.HeaderText = "Nº"
        column.Width = 30
        dgTableStyle.GridColumnStyles.Add(column)
        '// FECHA DE VENCIMIENTO
        column = New DataGridTextBoxColumn()
        column.MappingName = "VENCIMIENTO"
        column.HeaderText = "Vencimiento"
        column.Width = 80
        dgTableStyle.GridColumnStyles.Add(column)
        '// COLUMNA AMORTIZACION
        column = New DataGridTextBoxColumn()
        column.MappingName = "AMORTIZACION"
        column.HeaderText = "Amortización"
        column.Width = 90
        dgTableStyle.GridColumnStyles.Add(column)

        '// COLUMNA GASTOS ADMINISTRATIVOS
        column = New DataGridTextBoxColumn()
        ' GASTOS_ADMINISTRATIVOS, SEGURO, IVA, AMORTIZACION2 and INTERES2 are written only by
        ' MakeDatasetDetalle_FRANCES; under the other builders these cells stay empty.
        column.MappingName = "GASTOS_ADMINISTRATIVOS"
        column.HeaderText = "Gastos Admin."
        column.Width = 90
        dgTableStyle.GridColumnStyles.Add(column)

        '// COLUMNA SEGURO
        column = New DataGridTextBoxColumn()
        column.MappingName = "SEGURO"
        column.HeaderText = "Seguro"
        column.Width = 50
        dgTableStyle.GridColumnStyles.Add(column)

        '// COLUMNA INTERES
        column = New DataGridTextBoxColumn()
        column.MappingName = "INTERES"
        column.HeaderText = "Interés"
        column.Width = 50
        dgTableStyle.GridColumnStyles.Add(column)

        '// COLUMNA IVA
        column = New DataGridTextBoxColumn()
        column.MappingName = "IVA"
        column.HeaderText = "Iva"
        column.Width = 50
        dgTableStyle.GridColumnStyles.Add(column)

        '// COLUMNA CUOTA
        column = New DataGridTextBoxColumn()
        column.MappingName = "CUOTA"
        column.HeaderText = "Cuota"
        column.Width = 80
        dgTableStyle.GridColumnStyles.Add(column)

        '// COLUMNA AMORTIZACION
        column = New DataGridTextBoxColumn()
        ' Holds the rounded amortization before administrative costs and insurance are taken out
        ' of AMORTIZACION, so both figures stay visible.
        column.MappingName = "AMORTIZACION2"
        column.HeaderText = "Amortización2"
        column.Width = 90
        dgTableStyle.GridColumnStyles.Add(column)

        '// COLUMNA INTERES
        column = New DataGridTextBoxColumn()
        column.MappingName = "INTERES2"
        column.HeaderText = "Interés2"
        column.Width = 50
        dgTableStyle.GridColumnStyles.Add(column)

        dgTableStyle.SelectionBackColor = Color.PaleGreen

        dgTableStyle.HeaderBackColor = BottomRightColor.Color
        dgDetalle.ReadOnly = True
        ' Clearing first lets this method run on every regeneration, because the grid rejects a
        ' second style with the same MappingName.
        dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(dgTableStyle) ' Aplica formatos
    End Sub
#End Region
    ''' <summary>
    ''' Writes an even schedule: each row repeats the per-installment amortization (TxtMoneda7) and
    ''' interest (TxtMoneda8), and only the last row is corrected so that the columns add up to the
    ''' totals in TxtMoneda1 and TxtMoneda12.
    ''' </summary>
    Private Sub MakeDatasetDetalle()
        Dim DIFERENCIAcapital As Decimal
        Dim DIFERENCIAinteres As Decimal
        Dim capital As Decimal = CDec(TxtMoneda1.Text)
        Dim interes As Decimal = CDec(TxtMoneda12.Text)

        '////////////////////////
        Dim cantidadamortizacion As Decimal = CDec(TxtMoneda7.Text)
        Dim cantidadinteres As Decimal = CDec(TxtMoneda8.Text)
        Dim fechavencimiento As Date = CDate(Fecha3.Text)
        Dim SumaAmortizacion As Decimal = 0
        Dim SumaInteres As Decimal = 0
        ' Rows are addressed as Rows(i - 1), which matches the new row only because GenerarCuotas
        ' empties dtDetalle before a builder runs.
        For i = 1 To cuotas
            SumaAmortizacion = SumaAmortizacion + cantidadamortizacion
            SumaInteres = SumaInteres + cantidadinteres
            newRow = dtDetalle.NewRow
            newRow("LIN") = i
            dtDetalle.Rows.Add(newRow)
            ' Only the last row absorbs rounding. For example, capital 1000 over 3 installments of
            ' 333 sums to 999, so the difference of 1 is added and the last amortization becomes
            ' 334. An overshoot is subtracted the same way, and an exact sum leaves the control
            ' unchanged.
            If i = cuotas Then
                If SumaAmortizacion > capital Then
                    DIFERENCIAcapital = SumaAmortizacion - capital
                    TxtMoneda7.TextoSQL(cantidadamortizacion - DIFERENCIAcapital)
                ElseIf SumaAmortizacion < capital Then
                    DIFERENCIAcapital = capital - SumaAmortizacion
                    TxtMoneda7.TextoSQL(cantidadamortizacion + DIFERENCIAcapital)
                End If
                If SumaInteres > interes Then
                    DIFERENCIAinteres = SumaInteres - interes
                    TxtMoneda8.TextoSQL(cantidadinteres - DIFERENCIAinteres)
                ElseIf SumaInteres < interes Then
                    DIFERENCIAinteres = interes - SumaInteres
                    TxtMoneda8.TextoSQL(cantidadinteres + DIFERENCIAinteres)
                End If
                ' The installment shown for the last row is the sum of the corrected amortization
                ' and interest. After the loop this control keeps that last-row value.
                TxtMoneda9.TextoSQL(CDec(TxtMoneda7.Text) + CDec(TxtMoneda8.Text))
            End If
            dtDetalle.Rows(i - 1).Item("VENCIMIENTO") = fechavencimiento.ToShortDateString
            dtDetalle.Rows(i - 1).Item("AMORTIZACION") = TxtMoneda7.Text
            dtDetalle.Rows(i - 1).Item("INTERES") = TxtMoneda8.Text
            dtDetalle.Rows(i - 1).Item("CUOTA") = TxtMoneda9.Text

            ' Due dates advance by plazo months when TipoPlazo is "M" and by plazo days for any
            ' other value. The first row uses the date in Fecha3 as it stands.
            If TipoPlazo = "M" Then
                fechavencimiento = fechavencimiento.AddMonths(plazo)
            Else
                fechavencimiento = fechavencimiento.AddDays(plazo)
            End If
            If TipoPlazo = "M" Then '///////////////////// SI ES MENSUAL
                ' AddMonths clamps to a shorter month's end, and this step restores the original
                ' day once it fits again. Starting on 31 January, February gives the 28th and 31
                ' is not restored, but March then gives the 28th and is moved back to the 31st.
                ' The day is never moved forward past the month's length.
                If CDate(Fecha3.FechaDate).Day <= DateTime.DaysInMonth(fechavencimiento.Year, fechavencimiento.Month) And CDate(Fecha3.FechaDate).Day > fechavencimiento.Day Then '////////////////////////////// SI EL DIA EXISTE EN EL MES ACTUAL
                    ' The date is rebuilt as a day/month/year string, and CDate parses it using
                    ' the current culture's date order.
                    Dim FechaNueva() As String = {CStr(CDate(Fecha3.FechaDate).Day), "/", fechavencimiento.Month.ToString, "/", fechavencimiento.Year.ToString}
                    Dim VarFecha As Date = CDate(String.Concat(FechaNueva))
                    fechavencimiento = CDate(VarFecha.ToString)
                End If
            End If
        Next
        ' Restores the controls to the per-installment values read at the start, since the
        ' last-row correction wrote adjusted amounts into them.
        TxtMoneda7.TextoSQL(CStr(cantidadamortizacion))
        TxtMoneda8.TextoSQL(CStr(cantidadinteres))
    End Sub

    ''' <summary>
    ''' Same schedule as MakeDatasetDetalle, except that it saves the installment text in TxtMoneda9
    ''' first and puts it back at the end, so only the grid keeps the last-row adjustment.
    ''' </summary>
    Private Sub MakeDatasetDetalle_DIRECTO()
        Dim textocuota As String = TxtMoneda9.Text
        Dim DIFERENCIAcapital As Decimal
        Dim DIFERENCIAinteres As Decimal
        Dim capital As Decimal = CDec(TxtMoneda1.Text)
        Dim interes As Decimal = CDec(TxtMoneda12.Text)

        '////////////////////////
        Dim cantidadamortizacion As Decimal = CDec(TxtMoneda7.Text)
        Dim cantidadinteres As Decimal = CDec(TxtMoneda8.Text)
        Dim fechavencimiento As Date = CDate(Fecha3.Text)
        Dim SumaAmortizacion As Decimal = 0
        Dim SumaInteres As Decimal = 0
        For i = 1 To cuotas
            SumaAmortizacion = SumaAmortizacion + cantidadamortizacion
            SumaInteres = SumaInteres + cantidadinteres
            newRow = dtDetalle.NewRow
            newRow("LIN") = i
            dtDetalle.Rows.Add(newRow)
            ' The last row takes up the remainder so that amortization totals TxtMoneda1 and
            ' interest totals TxtMoneda12.
            If i = cuotas Then
                If SumaAmortizacion > capital Then
                    DIFERENCIAcapital = SumaAmortizacion - capital
                    TxtMoneda7.TextoSQL(cantidadamortizacion - DIFERENCIAcapital)
                ElseIf SumaAmortizacion < capital Then
                    DIFERENCIAcapital = capital - SumaAmortizacion
                    TxtMoneda7.TextoSQL(cantidadamortizacion + DIFERENCIAcapital)
                End If
                If SumaInteres > interes Then
                    DIFERENCIAinteres = SumaInteres - interes
                    TxtMoneda8.TextoSQL(cantidadinteres - DIFERENCIAinteres)
                ElseIf SumaInteres < interes Then
                    DIFERENCIAinteres = interes - SumaInteres
                    TxtMoneda8.TextoSQL(cantidadinteres + DIFERENCIAinteres)
                End If
                TxtMoneda9.TextoSQL(CDec(TxtMoneda7.Text) + CDec(TxtMoneda8.Text))
            End If
            dtDetalle.Rows(i - 1).Item("VENCIMIENTO") = fechavencimiento.ToShortDateString
            dtDetalle.Rows(i - 1).Item("AMORTIZACION") = TxtMoneda7.Text
            dtDetalle.Rows(i - 1).Item("INTERES") = TxtMoneda8.Text
            dtDetalle.Rows(i - 1).Item("CUOTA") = TxtMoneda9.Text

            If TipoPlazo = "M" Then
                fechavencimiento = fechavencimiento.AddMonths(plazo)
            Else
                fechavencimiento = fechavencimiento.AddDays(plazo)
            End If
            If TipoPlazo = "M" Then '///////////////////// SI ES MENSUAL
                If CDate(Fecha3.FechaDate).Day <= DateTime.DaysInMonth(fechavencimiento.Year, fechavencimiento.Month) And CDate(Fecha3.FechaDate).Day > fechavencimiento.Day Then '////////////////////////////// SI EL DIA EXISTE EN EL MES ACTUAL
                    Dim FechaNueva() As String = {CStr(CDate(Fecha3.FechaDate).Day), "/", fechavencimiento.Month.ToString, "/", fechavencimiento.Year.ToString}
                    Dim VarFecha As Date = CDate(String.Concat(FechaNueva))
                    fechavencimiento = CDate(VarFecha.ToString)
                End If
            End If
        Next
        TxtMoneda7.TextoSQL(CStr(cantidadamortizacion))
        TxtMoneda8.TextoSQL(CStr(cantidadinteres))
        ' Undoes the last-row sum written to TxtMoneda9 inside the loop.
        TxtMoneda9.TextoSQL(textocuota)
    End Sub

    ''' <summary>
    ''' Builds a French-system schedule: a fixed payment is split each period into interest on the
    ''' remaining balance plus amortization. The rows are then broken into administrative costs,
    ''' insurance, net interest and IVA, and the installments are levelled. Interest, IVA and
    ''' installment totals are published to the summary labels.
    ''' </summary>
    Private Sub MakeDatasetDetalle_FRANCES()
        Dim SumaINTERES_IVA As Integer = 0
        Dim DIFERENCIAcapital As Decimal
        Dim capital As Decimal = CDec(TxtMoneda1.Text)
        Dim interes As Decimal = CDec(TxtMoneda12.Text)

        Dim cantidadamortizacion As Decimal = CDec(TxtMoneda7.Text)
        Dim cantidadinteres As Decimal = CDec(TxtMoneda8.Text)
        Dim SumaAMORTIZACION As Decimal
        Dim SumaINTERES As Decimal
        Dim fechavencimiento As Date = CDate(Fecha3.Text)
        '   ////////////////////////
        Dim AMORTIZACION_FRANCES As Decimal
        Dim INTERES_FRANCES As Decimal
        Dim CUOTAS_FRANCES As Decimal
        Dim COEFICIENTE As Decimal
        Dim INTERES_SALDO As Decimal
        Dim SALDO As Decimal
        Dim AMORTIZACION As Decimal
        '///////////////////////
        Dim gastosadministrativos As Integer
        Dim seguro As Integer
        Dim sumagastosadministrativos As Integer = 0
        Dim sumaseguro As Integer = 0
        '///////////////////////
        SALDO = capital

        '///////////////////////////// CONTROL DE LOS DECIMALES PARA EL PORCENTAJE ///////////////
        Dim PORCENTAJE As Decimal = Math.Round(CDec(txtPorcentaje.Text), 4) 'obtiene el porcentaje con cuatro decimales
        ' The rate is rounded to four decimals before use, and TxtMoneda3 receives that rounded
        ' value, so the displayed rate matches the one in the formula.
        TxtMoneda3.TextoSQL(CStr(PORCENTAJE))
        INTERES_FRANCES = PORCENTAJE / 100 '/ obtiene el interes para el porcentaje 100 en decimales
        ' Payment = capital · i(1+i)^n / ((1+i)^n − 1). With capital 1000, a rate of 10 and 2
        ' installments: 1.1² = 1.21, the coefficient is 0.121, the divisor is 0.21, and the
        ' payment is about 576.19.
        COEFICIENTE = (((1 + INTERES_FRANCES) ^ cuotas) * INTERES_FRANCES) ' obtiene el coeficiente
        CUOTAS_FRANCES = ((1 + INTERES_FRANCES) ^ cuotas) - 1 ' obtiene las cuotas intermedias francesas
        ' A rate of zero, or zero installments, makes the divisor zero. The Decimal division then
        ' throws, and the catch in GenerarCuotas reports the error.
        AMORTIZACION_FRANCES = CDec(capital * (COEFICIENTE / CUOTAS_FRANCES)) ' amortizador del capital
        '///////////// MODULO CONTROLADOR PARA QUE NO HAYA DECIMALES O PUNTOS EN EL GASTO ADMINISTRATIVOS Y EL SEGURO//////////////
        gastosadministrativos = 0
        seguro = 0
        Dim existegastosadministrativos As Integer = 0
        '////////////////////////
        For i = 1 To cuotas
            ' Continuing the example: period 1 has interest 100, amortization 476.19 and balance
            ' 523.81; period 2 has interest 52.38 and amortization 523.81, which leaves a balance
            ' of about zero.
            INTERES_SALDO = SALDO * INTERES_FRANCES
            AMORTIZACION = AMORTIZACION_FRANCES - INTERES_SALDO
            SALDO = SALDO - AMORTIZACION
            SumaAMORTIZACION = SumaAMORTIZACION + AMORTIZACION
            SumaINTERES = SumaINTERES + INTERES_SALDO
            newRow = dtDetalle.NewRow
            newRow("LIN") = i
            dtDetalle.Rows.Add(newRow)
            If i = cuotas Then
                ' Compares the rounded payment times the installment count with capital plus total
                ' interest. Any gap, in either direction, comes out of the last row's rounded
                ' interest and out of the installment value in TxtMoneda9.
                If CDec(capital + interes) <> CDec(Math.Round(AMORTIZACION_FRANCES)) * cuotas Then
                    DIFERENCIAcapital = (CDec(Math.Round(AMORTIZACION_FRANCES)) * cuotas) - (capital + interes)
                    INTERES_SALDO = Math.Round(INTERES_SALDO) - DIFERENCIAcapital
                    TxtMoneda9.Text = (Convert.ToDecimal(TxtMoneda9.Text) - DIFERENCIAcapital).ToString
                    TxtMoneda9.TextoSQL(TxtMoneda9.Text)
                End If
            End If
            dtDetalle.Rows(i - 1).Item("VENCIMIENTO") = fechavencimiento.ToShortDateString
            dtDetalle.Rows(i - 1).Item("AMORTIZACION") = funcion.Ponerpuntos(Math.Round(AMORTIZACION))
            dtDetalle.Rows(i - 1).Item("INTERES") = funcion.Ponerpuntos(Math.Round(INTERES_SALDO))
            dtDetalle.Rows(i - 1).Item("CUOTA") = TxtMoneda9.Text

            ' Copied here, before the deductions below overwrite AMORTIZACION and INTERES.
            dtDetalle.Rows(i - 1).Item("AMORTIZACION2") = dtDetalle.Rows(i - 1).Item("AMORTIZACION")
            dtDetalle.Rows(i - 1).Item("INTERES2") = dtDetalle.Rows(i - 1).Item("INTERES")

            ' Administrative costs are split evenly and rounded with Math.Round's default to-even
            ' rule. For example, 200 over 3 gives 67 per row.
            dtDetalle.Rows(i - 1).Item("GASTOS_ADMINISTRATIVOS") = funcion.Ponerpuntos(CStr(Math.Round(CDbl(txtGastoAdministrativo.Text) / cuotas)))
            sumagastosadministrativos = sumagastosadministrativos + dtDetalle.Rows(i - 1).Item("GASTOS_ADMINISTRATIVOS")
            If i = cuotas Then
                ' Only an overshoot is corrected: 67 × 3 = 201 exceeds 200, so the last row
                ' becomes 66. A shortfall, such as 100 over 3 giving 99, is left as is.
                If sumagastosadministrativos > CDbl(txtGastoAdministrativo.Text) Then
                    gastosadministrativos = sumagastosadministrativos - CDbl(txtGastoAdministrativo.Text)
                    dtDetalle.Rows(i - 1).Item("GASTOS_ADMINISTRATIVOS") = funcion.Ponerpuntos(CStr((dtDetalle.Rows(i - 1).Item("GASTOS_ADMINISTRATIVOS") - gastosadministrativos)))
                End If
            End If
            dtDetalle.Rows(i - 1).Item("SEGURO") = funcion.Ponerpuntos(CStr(Math.Round(CDbl(TxtSeguro.Text) / cuotas)))
            sumaseguro = sumaseguro + dtDetalle.Rows(i - 1).Item("SEGURO")
            If i = cuotas Then
                If sumaseguro > CDbl(TxtSeguro.Text) Then
                    seguro = sumaseguro - CDbl(TxtSeguro.Text)
                    dtDetalle.Rows(i - 1).Item("SEGURO") = funcion.Ponerpuntos(CStr((dtDetalle.Rows(i - 1).Item("SEGURO") - seguro)))
                End If
            End If

            ' Administrative costs and insurance are carved out of the rounded amortization, so
            ' the parts together still equal the original amortization.
            dtDetalle.Rows(i - 1).Item("AMORTIZACION") = funcion.Ponerpuntos(CStr(((dtDetalle.Rows(i - 1).Item("AMORTIZACION") - dtDetalle.Rows(i - 1).Item("GASTOS_ADMINISTRATIVOS")) - dtDetalle.Rows(i - 1).Item("SEGURO"))))
            ' Interest is kept at 90%. For example, 110 becomes 99.
            dtDetalle.Rows(i - 1).Item("INTERES") = funcion.Ponerpuntos(CStr(Math.Round(dtDetalle.Rows(i - 1).Item("INTERES") - dtDetalle.Rows(i - 1).Item("INTERES") * 0.1)))
            '///////////// CALCULANDO EL IVA
            Dim SUMAIVA As Integer = dtDetalle.Rows(i - 1).Item("AMORTIZACION")
            Dim SUMAGAD As Integer = dtDetalle.Rows(i - 1).Item("GASTOS_ADMINISTRATIVOS")
            Dim SUMASEG As Integer = dtDetalle.Rows(i - 1).Item("SEGURO")
            Dim SUMAINT As Integer = dtDetalle.Rows(i - 1).Item("INTERES")
            ' IVA is one eleventh of the reduced interest. For example, 99 gives 9.
            dtDetalle.Rows(i - 1).Item("IVA") = funcion.Ponerpuntos(CStr(Math.Round(SUMAINT / 11)))
            Dim SUMAiva_INTER As Integer = dtDetalle.Rows(i - 1).Item("IVA")
            '//// AÑADIENDO EL IVA AL INTERES POR 10%
            dtDetalle.Rows(i - 1).Item("CUOTA") = funcion.Ponerpuntos(CStr(SUMAIVA + SUMAINT + SUMAGAD + SUMAiva_INTER + SUMASEG))
            SumaINTERES_IVA = SumaINTERES_IVA + dtDetalle.Rows(i - 1).Item("CUOTA")
            '//////////////
            '///// CONTROLADOR PARA QUE NO HAYAN DECIMALES EN LA CUOTA
            If i = cuotas Then '/ SI LLEGA A LA ULTIMA FILA
                '/////// VARIAMOS LAS CINCO VARIABLES
                Dim existecuotas_be As Integer = 0
                ' On the last row, every installment is rewritten to the rounded average of the
                ' accumulated total. For example, a total of 1003 over 2 gives 502 each. That sums
                ' to 1004, so the last row drops to 501. An undershoot is not corrected.
                Dim cuotas_be As Integer = CInt(Math.Round(SumaINTERES_IVA / cuotas)) '/ REEMPLAZO PARA LA CUOTA
                For controlcuotas As Integer = 1 To cuotas
                    existecuotas_be += cuotas_be
                    If controlcuotas = cuotas Then
                        If existecuotas_be > SumaINTERES_IVA Then
                            cuotas_be = cuotas_be - (existecuotas_be - SumaINTERES_IVA)
                        End If
                    End If
                    dtDetalle.Rows(controlcuotas - 1).Item("CUOTA") = funcion.Ponerpuntos(CStr(cuotas_be))
                    ' The summary label is filled from the first levelled row only when it is
                    ' empty; otherwise its previous text is kept.
                    If lblCuotaTOTAL.Text = "" Then
                        lblCuotaTOTAL.Text = dtDetalle.Rows(controlcuotas - 1).Item("CUOTA")
                    End If
                Next
            End If
            '/////////////////////////
            If TipoPlazo = "M" Then
                ' Due dates advance and are re-aligned to Fecha3's day exactly as in
                ' MakeDatasetDetalle.
                fechavencimiento = fechavencimiento.AddMonths(plazo)
            Else
                fechavencimiento = fechavencimiento.AddDays(plazo)
            End If
            If TipoPlazo = "M" Then '///////////////////// SI ES MENSUAL
                If CDate(Fecha3.FechaDate).Day <= DateTime.DaysInMonth(fechavencimiento.Year, fechavencimiento.Month) And CDate(Fecha3.FechaDate).Day > fechavencimiento.Day Then '////////////////////////////// SI EL DIA EXISTE EN EL MES ACTUAL
                    Dim FechaNueva() As String = {CStr(CDate(Fecha3.FechaDate).Day), "/", fechavencimiento.Month.ToString, "/", fechavencimiento.Year.ToString}
                    Dim VarFecha As Date = CDate(String.Concat(FechaNueva))
                    fechavencimiento = CDate(VarFecha.ToString)
                End If
            End If
        Next
        '//////////////// CALCUALANDO TOTALES DE INTERES, IVA, CUOTA 
        Dim Interestotal As Integer = 0
        Dim IVAtotal As Integer = 0
        Dim CUOTAStotal As Integer = 0
        ' Totals are summed from the final row values, after levelling and deductions, and so
        ' reflect what the grid shows.
        For i = 1 To cuotas
            Interestotal = Interestotal + dtDetalle.Rows(i - 1).Item("INTERES")
            IVAtotal = IVAtotal + dtDetalle.Rows(i - 1).Item("IVA")
            CUOTAStotal = CUOTAStotal + dtDetalle.Rows(i - 1).Item("CUOTA")
        Next
        lblInteresTOTAL.Text = funcion.Ponerpuntos(Interestotal)
        lblIVATOTAL.Text = funcion.Ponerpuntos(IVAtotal)
        lblSaldoTOTAL.Text = funcion.Ponerpuntos(CUOTAStotal)

        ' Puts back the per-installment amounts read at the start. This schedule computes its own
        ' values and never changes these controls.
        TxtMoneda7.TextoSQL(CStr(cantidadamortizacion))
        TxtMoneda8.TextoSQL(CStr(cantidadinteres))
    End Sub

#End Region
#Region " VARIABLE "
#End Region

    ''' <summary>
    ''' Regenerates the schedule and grid. Any exception from parsing or arithmetic in the builders
    ''' is reduced to a single error message, and focus always moves to the save button.
    ''' </summary>
    Private Sub GenerarCuotas()
        Try
            ' Must come first: the builders address rows by position, starting at zero.
            dtDetalle.Rows.Clear()
            If METODO = "DIRECTO" Then
                MakeDatasetDetalle_DIRECTO()
            Else
                MakeDatasetDetalle_FRANCES()
            End If

            MakeStyleDetalle()

            ' With no rows, the styles and binding are removed instead of showing an empty styled
            ' grid.
            If dtDetalle.Rows.Count = 0 Then
                dgDetalle.TableStyles.Clear()
                dgDetalle.DataSource = Nothing
            Else
                dgDetalle.DataSource = dtDetalle
                ' Places the cursor on the first column of the last installment.
                dgDetalle.CurrentCell = New DataGridCell(CInt(dtDetalle.Rows.Count - 1), 0)
            End If
            Mensaje(CStr(cuotas) & " Cuotas generadas...", Nothing)
        Catch ex As Exception
            ' The exception detail is not shown. Rows already added before the failure stay in
            ' dtDetalle.
            Mensaje("Ha ocurrido un error en la generación de Cuotas", Nothing)
        Finally
            ' Runs after both success and failure.
            cmdGrabar.Focus()
        End Try
    End Sub

End Class
End Namespace
