Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Namespace Prestamos
Partial Public Class CancelacionporCuota
    Inherits System.Windows.Forms.Form

    Private Sub TxtMoneda8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda8.Validated
        Dim SaldoCuota, gastosadministrativos, importecuota, totalcuota As Decimal
        ' Recalculation runs only while saving is enabled; edits made at other times leave the
        ' totals unchanged.
        If Me.cmdGrabar.Enabled = True Then
            ' Blank amounts are set to zero first, because CDec of an empty string throws.
            If Me.TxtMoneda7.Text.Trim = "" Then
                Me.TxtMoneda7.Text = "0"
                Me.TxtMoneda7.TextoSQL(TxtMoneda7.Text)
            End If
            If Me.TxtMoneda8.Text.Trim = "" Then
                Me.TxtMoneda8.Text = "0"
                Me.TxtMoneda8.TextoSQL(TxtMoneda8.Text)
            End If
            If Me.TxtMoneda9.Text.Trim = "" Then
                Me.TxtMoneda9.Text = "0"
                Me.TxtMoneda9.TextoSQL(TxtMoneda9.Text)
            End If
            If Me.TxtMoneda3.Text.Trim = "" Then
                Me.TxtMoneda3.Text = "0"
                Me.TxtMoneda3.TextoSQL(TxtMoneda3.Text)
            End If
            If Me.TxtMoneda10.Text.Trim = "" Then
                Me.TxtMoneda10.Text = "0"
                Me.TxtMoneda10.TextoSQL(TxtMoneda10.Text)
            End If

            ' Administrative fees are capped by the interest balance shown in TxtMoneda5.
            If CDec(Me.TxtMoneda8.Text) > CDec(Me.TxtMoneda5.Text) Then
                Mensaje("Gastos Administrativos no puede ser mayor al Saldo de Interés", Nothing)
                ' Fees above the interest balance are replaced by half of it. Example: interest
                ' balance 300 resets fees to 150.
                gastosadministrativos = Math.Round(((CDec(Me.TxtMoneda5.Text) * 50) / 100), Me.canDecimales)
                Me.TxtMoneda8.Text = gastosadministrativos
                Me.TxtMoneda8.TextoSQL(TxtMoneda8.Text)
            End If

            gastosadministrativos = CDec(Me.TxtMoneda8.Text)
            importecuota = CDec(Me.TxtMoneda7.Text)

            ' The instalment total is interest plus fees. Example: 25 + 10 gives 35.
            Me.TxtMoneda10.Text = Math.Round(importecuota + gastosadministrativos, Me.canDecimales)
            Me.TxtMoneda10.TextoSQL(TxtMoneda10.Text)

            SaldoCuota = CDec(Me.TxtMoneda3.Text)
            totalcuota = CDec(Me.TxtMoneda10.Text)

            ' The payoff amount is the capital balance plus the instalment total. Example: 1000 +
            ' 35 gives 1035.
            Me.TxtMoneda11.Text = Math.Round(SaldoCuota + totalcuota, Me.canDecimales)
            Me.TxtMoneda11.TextoSQL(TxtMoneda11.Text)

        End If
    End Sub

    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Me.Fecha1.Mensaje, Nothing)
        If Me.cmdGrabar.Enabled = True Then
            If Me.Fecha1.FechaCadena = "" Then
                ' A blank payment date defaults to today.
                Me.Fecha1.Text = Today.ToShortDateString
            End If
            ' Totals are recalculated only once a loan is loaded, meaning TextBox8 has text and a
            ' nonzero Tag.
            If Val(Me.TextBox8.Tag) <> 0 And Me.TextBox8.Text.Trim <> "" Then
                Me.totales(Val(Me.TextBox8.Tag))
            End If
        End If
    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Me.Fecha2.Mensaje, Nothing)
        If Me.cmdGrabar.Enabled = True Then
            ' A blank last-payment date defaults to the delivery date.
            If Me.Fecha2.FechaCadena = "" Then
                Me.Fecha2.Text = Me.Fecha3.Text
            ElseIf CDate(Me.Fecha2.Text) < CDate(Me.Fecha3.Text) Then
                Mensaje("La Fecha de Ultimo Pago no puede ser menor a la Fecha de Entrega del Préstamo", Nothing)
                Me.Fecha2.Focus()
                Exit Sub
            End If
            If Me.TextBox8.Text <> "" And Val(Me.TextBox8.Tag) <> 0 Then
                Me.totales(Val(Me.TextBox8.Tag))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads one loan's balances into the fields and derives the interest owed, the instalment
    ''' total and the payoff amount.
    ''' </summary>
    Private Sub datosPrestamo(ByVal parametro As Int64)
        Me.Panel1.Visible = False

        LimpiarDatabindsDatos()
        ' dtDescripcion must already hold a table here; it is cleared and then replaced by the new
        ' query result.
        dtDescripcion.Clear()
        dtDescripcion = Me.sentPrestamo.DsDatosPrestamoSocioCopia(parametro, "")
        Me.Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "ULTIMOPAGO"))
        Me.Fecha3.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAENTREGA"))
        Me.Fecha4.DataBindings.Add(New Binding("Text", dtDescripcion, "ULTIMOPAGO"))

        Me.TextBox5.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
        Me.TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))

        Me.Label13.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMONEDA"))
        Me.TxtMoneda17.DataBindings.Add(New Binding("Text", dtDescripcion, "PLAZO"))
        Dim hoy As String

        hoy = Me.Fecha2.FechaCadena
        hoy = Me.Fecha4.FechaCadena
        Me.MonedaCotizacion()

        Me.TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "SALDOAMORTI"))
        Me.TxtMoneda2.DataBindings.Add(New Binding("Text", dtDescripcion, "INTERESMENSUAL"))
        Me.TxtMoneda3.DataBindings.Add(New Binding("Text", dtDescripcion, "SALDOCAPITAL"))
        Me.TxtMoneda5.DataBindings.Add(New Binding("Text", dtDescripcion, "SALDOINTERES"))
        Me.TxtMoneda6.DataBindings.Add(New Binding("Text", dtDescripcion, "SALDOTOTAL"))


        Me.TxtMoneda1.TextoSQL(Me.TxtMoneda1.Text)
        Me.TxtMoneda2.TextoSQL(Me.TxtMoneda2.Text)
        Me.TxtMoneda3.TextoSQL(Me.TxtMoneda3.Text)
        Me.TxtMoneda5.TextoSQL(Me.TxtMoneda5.Text)
        Me.TxtMoneda6.TextoSQL(Me.TxtMoneda6.Text)
        Me.TxtMoneda17.TextoSQL(Me.TxtMoneda17.Text)

        Dim fechacargamora As Int64
        Dim SaldoCapital, interes, saldoamorti, SaldoInteres, gastosadministrativos, importecuota, totalcuota As Decimal

        If Me.Fecha2.FechaCadena = "" Then
            ' With no last-payment date, the earliest due date is fetched in dd/mm/yyyy form
            ' (style 103), moved back one month, and then set to that month's last day. Example:
            ' earliest due 15/03 gives 15/02, then 28/02 or 29/02.
            Me.Fecha2.Text = funcion.Descripcion_Tabla("CONVERT(VARCHAR(10),MIN(FECHAVCTO),103)", "ASOCIACIONPRESTAMODET D, ASOCIACIONPRESTAMOCAB C", " D.CODPRESTAMO = C.CODPRESTAMO AND D.CODPRESTAMO", parametro, EmpCodigo)
            Me.Fecha2.Text = Me.Fecha2.FechaDate.AddMonths(-1)
            Me.Fecha2.Text = CDate(CStr(DateTime.DaysInMonth(Me.Fecha2.FechaDate.Year, Me.Fecha2.FechaDate.Month) & "/" & Me.Fecha2.FechaDate.Month & "/" & Me.Fecha2.FechaDate.Year))

            ' The derived date is never allowed before the delivery date.
            If Me.Fecha2.FechaDate < Me.Fecha3.FechaDate Then
                Me.Fecha2.Text = Me.Fecha3.Text
            End If
        End If

        Me.TxtMoneda7.TextoSQL(Me.TxtMoneda7.Text)

        saldoamorti = CDec(Me.TxtMoneda1.Text)
        SaldoCapital = CDec(Me.TxtMoneda3.Text)
        SaldoInteres = CDec(Me.TxtMoneda5.Text)

        ' The bound total balance is overwritten with the amortisation balance plus the interest
        ' balance, rounded to the currency's decimals.
        Me.TxtMoneda6.Text = Math.Round((saldoamorti + SaldoInteres), Me.canDecimales)
        Me.TxtMoneda6.TextoSQL(Me.TxtMoneda6.Text)

        If Me.TxtMoneda8.Text.Trim = "" Then
            Me.TxtMoneda8.Text = "0"
        End If

        If Me.TxtMoneda9.Text.Trim = "" Then
            Me.TxtMoneda9.Text = "0"
        End If

        ' Days for interest run from the last-payment date to Fecha1, or from the delivery date
        ' when there is no last-payment date.
        If Me.Fecha2.FechaCadena = "" Then
            fechacargamora = DateDiff(DateInterval.Day, CDate(Me.Fecha3.FechaDate), CDate(Me.Fecha1.FechaDate))
        Else
            fechacargamora = DateDiff(DateInterval.Day, CDate(Me.Fecha2.FechaDate), CDate(Me.Fecha1.FechaDate))
        End If

        interes = CDec(Me.TxtMoneda2.Text)

        ' The interest owed reduces to SALDOINTERES / PLAZO / 30 per day, times the days counted;
        ' SALDOCAPITAL cancels out but still divides, so a zero capital balance or a zero PLAZO
        ' throws on Decimal division. Example: interest balance 600, PLAZO 12, 15 days gives 600 /
        ' 12 / 30 * 15 = 25. This result is rounded to whole units, not to canDecimales.
        Me.TxtMoneda7.Text = Math.Round(((SaldoCapital * (SaldoInteres / SaldoCapital * 100 / CDec(Me.TxtMoneda17.Text) / 30)) / 100) * CDec(fechacargamora))
        Me.TxtMoneda7.TextoSQL(Me.TxtMoneda7.Text)

        importecuota = CDec(Me.TxtMoneda7.Text)
        gastosadministrativos = CDec(Me.TxtMoneda8.Text)
        totalcuota = Math.Round(importecuota + gastosadministrativos, Me.canDecimales)

        Me.TxtMoneda10.Text = totalcuota
        Me.TxtMoneda10.TextoSQL(Me.TxtMoneda10.Text)

        Me.TxtMoneda11.Text = Math.Round(totalcuota + SaldoCapital, Me.canDecimales)
        Me.TxtMoneda11.TextoSQL(Me.TxtMoneda11.Text)
        LimpiarDatabindsDatos()
        Me.cargarCuotas()
    End Sub

    ''' <summary>
    ''' Like datosPrestamo, but it loads only the instalments from desdecuota to hastacuota and sums
    ''' their balances.
    ''' </summary>
    Private Sub datosPrestamo2(ByVal parametro As Int64, ByVal desdecuota As Integer, ByVal hastacuota As Integer)
        Me.Panel1.Visible = False

        LimpiarDatabindsDatos()
        dtDescripcion.Clear()
        dtDescripcion = Me.sentPrestamo.DsDatosPrestamohastacuota(parametro, desdecuota, hastacuota)
        Me.Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "ULTIMOPAGO"))
        Me.Fecha3.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAENTREGA"))

        Me.TextBox5.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
        Me.TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))

        Me.Label13.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMONEDA"))
        Me.TxtMoneda17.DataBindings.Add(New Binding("Text", dtDescripcion, "PLAZO"))
        Dim hoy As String

        hoy = Me.Fecha2.FechaCadena
        hoy = Me.Fecha4.FechaCadena
        Me.MonedaCotizacion()
        Dim fechacargamora As Int64
        Dim SaldoCapital, interes, saldoamorti, SaldoInteres, gastosadministrativos, importecuota, totalcuota As Decimal
        Dim sumaAmorti, sumaInteres, sumaCapital, sumaSaldoInteres, sumaTotal As String

        ' Each balance is added across every row returned for the instalment range, so the fields
        ' show the range's combined balances, not a single row's.
        For fila As Integer = 0 To dtDescripcion.Rows.Count - 1
            sumaAmorti = sumaAmorti + CDec(dtDescripcion.Rows(fila).Item("SALDOAMORTI"))
            sumaInteres = sumaInteres + CDec(dtDescripcion.Rows(fila).Item("INTERESMENSUAL"))
            sumaCapital = sumaCapital + CDec(dtDescripcion.Rows(fila).Item("SALDOCAPITAL"))
            sumaSaldoInteres = sumaSaldoInteres + CDec(dtDescripcion.Rows(fila).Item("SALDOINTERES"))
            sumaTotal = sumaTotal + CDec(dtDescripcion.Rows(fila).Item("SALDOTOTAL"))
        Next

        Me.TxtMoneda1.Text = sumaAmorti
        Me.TxtMoneda2.Text = sumaInteres
        Me.TxtMoneda3.Text = sumaCapital
        Me.TxtMoneda5.Text = sumaSaldoInteres
        Me.TxtMoneda6.Text = sumaTotal

        Me.TxtMoneda1.TextoSQL(Me.TxtMoneda1.Text)
        Me.TxtMoneda2.TextoSQL(Me.TxtMoneda2.Text)
        Me.TxtMoneda3.TextoSQL(Me.TxtMoneda3.Text)
        Me.TxtMoneda5.TextoSQL(Me.TxtMoneda5.Text)
        Me.TxtMoneda6.TextoSQL(Me.TxtMoneda6.Text)
        Me.TxtMoneda17.TextoSQL(Me.TxtMoneda17.Text)

        If Me.Fecha2.FechaCadena = "" Then
            Me.Fecha2.Text = funcion.Descripcion_Tabla("CONVERT(VARCHAR(10),MIN(FECHAVCTO),103)", "ASOCIACIONPRESTAMODET D, ASOCIACIONPRESTAMOCAB C", " D.CODPRESTAMO = C.CODPRESTAMO AND D.CODPRESTAMO", parametro, EmpCodigo)
            Me.Fecha2.Text = Me.Fecha2.FechaDate.AddMonths(-1)
            Me.Fecha2.Text = CDate(CStr(DateTime.DaysInMonth(Me.Fecha2.FechaDate.Year, Me.Fecha2.FechaDate.Month) & "/" & Me.Fecha2.FechaDate.Month & "/" & Me.Fecha2.FechaDate.Year))

            If Me.Fecha2.FechaDate < Me.Fecha3.FechaDate Then
                Me.Fecha2.Text = Me.Fecha3.Text
            End If
        End If

        Me.TxtMoneda7.TextoSQL(Me.TxtMoneda7.Text)

        saldoamorti = CDec(Me.TxtMoneda1.Text)
        SaldoCapital = CDec(Me.TxtMoneda3.Text)
        SaldoInteres = CDec(Me.TxtMoneda5.Text)

        Me.TxtMoneda6.Text = Math.Round((saldoamorti + SaldoInteres), Me.canDecimales)
        Me.TxtMoneda6.TextoSQL(Me.TxtMoneda6.Text)

        If Me.TxtMoneda8.Text.Trim = "" Then
            Me.TxtMoneda8.Text = "0"
        End If

        If Me.TxtMoneda9.Text.Trim = "" Then
            Me.TxtMoneda9.Text = "0"
        End If

        If Me.Fecha2.FechaCadena = "" Then
            fechacargamora = DateDiff(DateInterval.Day, CDate(Me.Fecha3.FechaDate), CDate(Me.Fecha1.FechaDate))
        Else
            fechacargamora = DateDiff(DateInterval.Day, CDate(Me.Fecha2.FechaDate), CDate(Me.Fecha1.FechaDate))
        End If

        interes = CDec(Me.TxtMoneda2.Text)

        ' Same daily-interest formula as in datosPrestamo, applied to the summed balances of the
        ' selected instalments.
        Me.TxtMoneda7.Text = Math.Round(((SaldoCapital * (SaldoInteres / SaldoCapital * 100 / CDec(Me.TxtMoneda17.Text) / 30)) / 100) * CDec(fechacargamora))
        Me.TxtMoneda7.TextoSQL(Me.TxtMoneda7.Text)

        importecuota = CDec(Me.TxtMoneda7.Text)
        gastosadministrativos = CDec(Me.TxtMoneda8.Text)
        totalcuota = Math.Round(importecuota + gastosadministrativos, Me.canDecimales)

        Me.TxtMoneda10.Text = totalcuota
        Me.TxtMoneda10.TextoSQL(Me.TxtMoneda10.Text)

        Me.TxtMoneda11.Text = Math.Round(totalcuota + SaldoCapital, Me.canDecimales)
        Me.TxtMoneda11.TextoSQL(Me.TxtMoneda11.Text)
        LimpiarDatabindsDatos()
        Me.cargarCuotas1()
    End Sub

    ''' <summary>
    ''' Recomputes interest, total balance, instalment total and payoff from the current field
    ''' values, without reloading the loan.
    ''' </summary>
    Private Sub totales(ByVal parametro As Int64)
        If Me.TxtMoneda8.Text.Trim = "" Then
            Me.TxtMoneda8.Text = "0"
            Me.TxtMoneda8.TextoSQL(TxtMoneda8.Text)
        End If

        Dim fechacargamora As Int64
        Dim SaldoCapital, interes, saldoamorti, SaldoInteres, gastosadministrativos, importecuota, totalcuota As Decimal

        SaldoCapital = CDec(Me.TxtMoneda3.Text)
        SaldoInteres = CDec(Me.TxtMoneda5.Text)
        saldoamorti = CDec(Me.TxtMoneda1.Text)

        Me.TxtMoneda6.Text = Math.Round(saldoamorti + SaldoInteres, Me.canDecimales)
        Me.TxtMoneda6.TextoSQL(Me.TxtMoneda6.Text)

        If Me.TxtMoneda9.Text.Trim = "" Then
            Me.TxtMoneda9.Text = "0"
            Me.TxtMoneda9.TextoSQL(TxtMoneda9.Text)
        End If

        ' When Fecha1 is earlier than Fecha2 the day count is negative, and so is the interest.
        fechacargamora = DateDiff(DateInterval.Day, CDate(Me.Fecha2.FechaDate), CDate(Me.Fecha1.FechaDate))

        interes = CDec(Me.TxtMoneda2.Text)

        ' Same daily-interest formula; days counted here are always from Fecha2, with no fallback
        ' to the delivery date.
        Me.TxtMoneda7.Text = Math.Round(((SaldoCapital * (SaldoInteres / SaldoCapital * 100 / CDec(Me.TxtMoneda17.Text) / 30)) / 100) * CDec(fechacargamora))
        Me.TxtMoneda7.TextoSQL(Me.TxtMoneda7.Text)

        importecuota = CDec(Me.TxtMoneda7.Text)

        gastosadministrativos = CDec(Me.TxtMoneda8.Text)

        totalcuota = Math.Round(importecuota + gastosadministrativos, Me.canDecimales)

        Me.TxtMoneda10.Text = totalcuota
        Me.TxtMoneda10.TextoSQL(Me.TxtMoneda10.Text)

        Me.TxtMoneda11.Text = Math.Round(totalcuota + SaldoCapital, Me.canDecimales)
        Me.TxtMoneda11.TextoSQL(Me.TxtMoneda11.Text)

    End Sub
End Class
End Namespace
