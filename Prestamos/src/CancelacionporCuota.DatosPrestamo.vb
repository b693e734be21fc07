' Loads a loan's balances into a cancellation form and recomputes the amounts to pay whenever the
' dates, balances or administrative charges change. datosPrestamo loads the whole loan and
' datosPrestamo2 a range of installments. Each binds the retrieved table to the controls and
' copies the values out. It then recomputes the days-based interest (TxtMoneda7), the installment
' total (TxtMoneda10) and the grand total (TxtMoneda11), drops the bindings and fills the
' installment grid through cargarCuotas or cargarCuotas1 and LlenarCuotas. totales repeats only
' the arithmetic on the values already on screen, and the Validated handlers call it only while
' cmdGrabar is enabled and TextBox8 holds a chosen loan (its Tag is the loan code).
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Namespace Prestamos
Partial Public Class CancelacionporCuota
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs when the administrative charges (TxtMoneda8) are left. The charge cannot exceed the
    ''' interest balance in TxtMoneda5; after that check the installment total and the grand total
    ''' are rebuilt from the new charge.
    ''' </summary>
    Private Sub TxtMoneda8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda8.Validated
        Dim SaldoCuota, gastosadministrativos, importecuota, totalcuota As Decimal
        ' Nothing is recalculated while cmdGrabar is disabled; the fields keep what they show.
        If Me.cmdGrabar.Enabled = True Then
            ' Blank amount fields are set to "0" first, so the CDec calls below never receive
            ' empty text.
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

            ' An excessive charge is replaced by half of the interest balance, e.g. interest
            ' balance 80 and charge 100 gives 80 * 50 / 100 = 40.
            If CDec(Me.TxtMoneda8.Text) > CDec(Me.TxtMoneda5.Text) Then
                Mensaje("Gastos Administrativos no puede ser mayor al Saldo de Interés", Nothing)
                gastosadministrativos = Math.Round(((CDec(Me.TxtMoneda5.Text) * 50) / 100), Me.canDecimales)
                Me.TxtMoneda8.Text = gastosadministrativos
                Me.TxtMoneda8.TextoSQL(TxtMoneda8.Text)
            End If

            ' The charge is read back from the text, so the capped value and an accepted entry are
            ' handled alike.
            gastosadministrativos = CDec(Me.TxtMoneda8.Text)
            importecuota = CDec(Me.TxtMoneda7.Text)

            ' Installment total = days-based interest + charges, e.g. 25 + 40 = 65.
            Me.TxtMoneda10.Text = Math.Round(importecuota + gastosadministrativos, Me.canDecimales)
            Me.TxtMoneda10.TextoSQL(TxtMoneda10.Text)

            SaldoCuota = CDec(Me.TxtMoneda3.Text)
            totalcuota = CDec(Me.TxtMoneda10.Text)

            ' Grand total = capital balance + installment total, e.g. 1000 + 65 = 1065.
            Me.TxtMoneda11.Text = Math.Round(SaldoCuota + totalcuota, Me.canDecimales)
            Me.TxtMoneda11.TextoSQL(TxtMoneda11.Text)

        End If
    End Sub

    ''' <summary>
    ''' Fecha1 is the end date of the day count. A blank date becomes today, and the totals are
    ''' redone only when TextBox8 holds a loan.
    ''' </summary>
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Me.Fecha1.Mensaje, Nothing)
        If Me.cmdGrabar.Enabled = True Then
            If Me.Fecha1.FechaCadena = "" Then
                Me.Fecha1.Text = Today.ToShortDateString
            End If
            If Val(Me.TextBox8.Tag) <> 0 And Me.TextBox8.Text.Trim <> "" Then
                Me.totales(Val(Me.TextBox8.Tag))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fecha2 is the start of the day count. A blank date takes the delivery date Fecha3. A date
    ''' before Fecha3 is rejected: focus returns and nothing is recalculated.
    ''' </summary>
    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Me.Fecha2.Mensaje, Nothing)
        If Me.cmdGrabar.Enabled = True Then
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
    ''' Loads loan parametro, fills the balance fields, derives a start date when none is stored,
    ''' computes interest and totals and then lists all its installments.
    ''' </summary>
    Private Sub datosPrestamo(ByVal parametro As Int64)
        Me.Panel1.Visible = False

        ' Old bindings must go before new ones are added, because WinForms refuses a second
        ' binding to the same property of a control.
        LimpiarDatabindsDatos()
        dtDescripcion.Clear()
        ' The controls bound below show the values of the current (first) row of this table.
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


        ' Each bound amount is also passed to its control's TextoSQL, as every amount set in this
        ' form is.
        Me.TxtMoneda1.TextoSQL(Me.TxtMoneda1.Text)
        Me.TxtMoneda2.TextoSQL(Me.TxtMoneda2.Text)
        Me.TxtMoneda3.TextoSQL(Me.TxtMoneda3.Text)
        Me.TxtMoneda5.TextoSQL(Me.TxtMoneda5.Text)
        Me.TxtMoneda6.TextoSQL(Me.TxtMoneda6.Text)
        Me.TxtMoneda17.TextoSQL(Me.TxtMoneda17.Text)

        Dim fechacargamora As Int64
        Dim SaldoCapital, interes, saldoamorti, SaldoInteres, gastosadministrativos, importecuota, totalcuota As Decimal

        ' With no last payment stored, the start date comes from the loan's earliest due date,
        ' moved back one month and then to that month's last day. Example: earliest due 15/03
        ' gives 15/02, then 28/02 (29/02 in a leap year). The date is never earlier than the
        ' delivery date Fecha3.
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

        ' The total balance shown replaces the stored SALDOTOTAL with amortization balance +
        ' interest balance, e.g. 1000 + 600 = 1600.
        Me.TxtMoneda6.Text = Math.Round((saldoamorti + SaldoInteres), Me.canDecimales)
        Me.TxtMoneda6.TextoSQL(Me.TxtMoneda6.Text)

        ' Blank charge fields count as zero in the sums below.
        If Me.TxtMoneda8.Text.Trim = "" Then
            Me.TxtMoneda8.Text = "0"
        End If

        If Me.TxtMoneda9.Text.Trim = "" Then
            Me.TxtMoneda9.Text = "0"
        End If

        ' Days run from Fecha2, or from the delivery date when Fecha2 is still blank, up to
        ' Fecha1. Example: 31/01 to 15/02 gives 15; a negative count is held at 0.
        If Me.Fecha2.FechaCadena = "" Then
            fechacargamora = DateDiff(DateInterval.Day, CDate(Me.Fecha3.FechaDate), CDate(Me.Fecha1.FechaDate))
        Else
            fechacargamora = DateDiff(DateInterval.Day, CDate(Me.Fecha2.FechaDate), CDate(Me.Fecha1.FechaDate))
        End If
        If fechacargamora < 0 Then fechacargamora = 0

        interes = CDec(Me.TxtMoneda2.Text)

        ' The interest owed reduces to SALDOINTERES / PLAZO / 30 per day, times the days counted;
        ' SALDOCAPITAL cancels out and is left out of the formula, so only a zero PLAZO
        ' throws on Decimal division. Example: interest balance 600, PLAZO 12, 15 days gives 600 /
        ' 12 / 30 * 15 = 25. This result is rounded to whole units, not to canDecimales.
        Me.TxtMoneda7.Text = Math.Round((SaldoInteres / CDec(Me.TxtMoneda17.Text) / 30) * CDec(fechacargamora))
        Me.TxtMoneda7.TextoSQL(Me.TxtMoneda7.Text)

        importecuota = CDec(Me.TxtMoneda7.Text)
        gastosadministrativos = CDec(Me.TxtMoneda8.Text)
        ' The installment total and grand total follow the same arithmetic as
        ' TxtMoneda8_Validated.
        totalcuota = Math.Round(importecuota + gastosadministrativos, Me.canDecimales)

        Me.TxtMoneda10.Text = totalcuota
        Me.TxtMoneda10.TextoSQL(Me.TxtMoneda10.Text)

        Me.TxtMoneda11.Text = Math.Round(totalcuota + SaldoCapital, Me.canDecimales)
        Me.TxtMoneda11.TextoSQL(Me.TxtMoneda11.Text)
        ' Bindings are dropped once the values are in the controls, so the next load can bind
        ' again without clashing; the text stays as computed.
        LimpiarDatabindsDatos()
        Me.cargarCuotas()
    End Sub

    ''' <summary>
    ''' Works like datosPrestamo for installments desdecuota through hastacuota. Here the balances
    ''' are sums over the returned rows, not the values of a single row.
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

        ' Each row's five balance columns are accumulated, and the sums then replace the controls'
        ' text.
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

        ' The start date is derived the same way as in datosPrestamo: the month before the
        ' earliest due date, moved to its last day and kept no earlier than Fecha3.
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

        ' The day count is held at zero when Fecha1 falls before the start date.
        If Me.Fecha2.FechaCadena = "" Then
            fechacargamora = DateDiff(DateInterval.Day, CDate(Me.Fecha3.FechaDate), CDate(Me.Fecha1.FechaDate))
        Else
            fechacargamora = DateDiff(DateInterval.Day, CDate(Me.Fecha2.FechaDate), CDate(Me.Fecha1.FechaDate))
        End If
        If fechacargamora < 0 Then fechacargamora = 0

        interes = CDec(Me.TxtMoneda2.Text)

        ' Same per-day interest formula as in datosPrestamo, applied to the summed interest
        ' balance and rounded to whole units.
        Me.TxtMoneda7.Text = Math.Round((SaldoInteres / CDec(Me.TxtMoneda17.Text) / 30) * CDec(fechacargamora))
        Me.TxtMoneda7.TextoSQL(Me.TxtMoneda7.Text)

        importecuota = CDec(Me.TxtMoneda7.Text)
        gastosadministrativos = CDec(Me.TxtMoneda8.Text)
        totalcuota = Math.Round(importecuota + gastosadministrativos, Me.canDecimales)

        Me.TxtMoneda10.Text = totalcuota
        Me.TxtMoneda10.TextoSQL(Me.TxtMoneda10.Text)

        Me.TxtMoneda11.Text = Math.Round(totalcuota + SaldoCapital, Me.canDecimales)
        Me.TxtMoneda11.TextoSQL(Me.TxtMoneda11.Text)
        LimpiarDatabindsDatos()
        ' The grid lists only the installments in the chosen range.
        Me.cargarCuotas1()
    End Sub

    ''' <summary>
    ''' Redoes the totals from the values already in the controls, without reading the database.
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

        ' Total balance = amortization balance + interest balance, rounded to canDecimales.
        Me.TxtMoneda6.Text = Math.Round(saldoamorti + SaldoInteres, Me.canDecimales)
        Me.TxtMoneda6.TextoSQL(Me.TxtMoneda6.Text)

        If Me.TxtMoneda9.Text.Trim = "" Then
            Me.TxtMoneda9.Text = "0"
            Me.TxtMoneda9.TextoSQL(TxtMoneda9.Text)
        End If

        ' When Fecha1 is earlier than Fecha2 no day is counted, and so no interest.
        fechacargamora = DateDiff(DateInterval.Day, CDate(Me.Fecha2.FechaDate), CDate(Me.Fecha1.FechaDate))
        If fechacargamora < 0 Then fechacargamora = 0

        interes = CDec(Me.TxtMoneda2.Text)

        ' Same per-day interest formula as the loaders, but the count always starts at Fecha2
        ' here.
        Me.TxtMoneda7.Text = Math.Round((SaldoInteres / CDec(Me.TxtMoneda17.Text) / 30) * CDec(fechacargamora))
        Me.TxtMoneda7.TextoSQL(Me.TxtMoneda7.Text)

        importecuota = CDec(Me.TxtMoneda7.Text)

        gastosadministrativos = CDec(Me.TxtMoneda8.Text)

        totalcuota = Math.Round(importecuota + gastosadministrativos, Me.canDecimales)

        Me.TxtMoneda10.Text = totalcuota
        Me.TxtMoneda10.TextoSQL(Me.TxtMoneda10.Text)

        ' Grand total = capital balance + installment total, the same as in the loaders.
        Me.TxtMoneda11.Text = Math.Round(totalcuota + SaldoCapital, Me.canDecimales)
        Me.TxtMoneda11.TextoSQL(Me.TxtMoneda11.Text)

    End Sub
    ''' <summary>Quita los enlaces que datosPrestamo y datosPrestamo2 ponen sobre los datos del préstamo.</summary>
    Private Sub LimpiarDatabindsDatos()
        Fecha2.DataBindings.Clear()
        Fecha3.DataBindings.Clear()
        Fecha4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        Label13.DataBindings.Clear()
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda5.DataBindings.Clear()
        TxtMoneda6.DataBindings.Clear()
        TxtMoneda17.DataBindings.Clear()
    End Sub

    ''' <summary>Borra los datos del préstamo elegido y sus cuotas.</summary>
    Private Sub LimpiarDatosPrestamo()
        LimpiarDatabindsDatos()
        Fecha2.ResetText()
        Fecha3.ResetText()
        Fecha4.ResetText()
        ' A Tag of 0 makes the Val(TextBox8.Tag) checks in the handlers skip recalculation until
        ' another loan is chosen.
        TextBox5.Tag = 0
        TextBox5.Text = ""
        Label13.Text = ""
        TxtMoneda1.Text = ""
        TxtMoneda2.Text = ""
        TxtMoneda3.Text = ""
        TxtMoneda5.Text = ""
        TxtMoneda6.Text = ""
        TxtMoneda7.Text = ""
        TxtMoneda10.Text = ""
        TxtMoneda11.Text = ""
        TxtMoneda17.Text = ""
        TxtMoneda18.Text = ""
        TxtMoneda20.Text = ""
        ' dtDetalle may still be Nothing if no loan has been loaded yet.
        If Not dtDetalle Is Nothing Then dtDetalle.Rows.Clear()
    End Sub

    ''' <summary>Carga en el detalle las cuotas pendientes del préstamo (TextBox8.Tag).</summary>
    Private Sub cargarCuotas()
        ' Lists every installment of the loan whose code is in TextBox8.Tag, ordered by
        ' installment number.
        LlenarCuotas(sentPrestamo.DsDatosDetPrestamoSocio(Val(TextBox8.Tag), " ORDER BY PD.NUMCUOTA"))
    End Sub

    ''' <summary>Carga en el detalle las cuotas pendientes del préstamo desde la cuota TxtMoneda18 hasta TxtMoneda20.</summary>
    Private Sub cargarCuotas1()
        ' The limits come from TxtMonedaBase of both range fields, turned into whole numbers by
        ' Val and CLng before they are placed in the filter text.
        LlenarCuotas(sentPrestamo.DsDatosDetPrestamoSocio(Val(TextBox8.Tag), " AND PD.NUMCUOTA BETWEEN " & CLng(Val(TxtMoneda18.TxtMonedaBase)) & " AND " & CLng(Val(TxtMoneda20.TxtMonedaBase)) & " ORDER BY PD.NUMCUOTA"))
    End Sub

    ''' <summary>
    ''' Rebuilds dtDetalle through MakeTableDetalle and adds one row per installment in cuotas, then
    ''' binds the grid to it.
    ''' </summary>
    Private Sub LlenarCuotas(ByVal cuotas As DataTable)
        MakeTableDetalle()
        For Index As Integer = 0 To cuotas.Rows.Count - 1
            newRow1 = dtDetalle.NewRow()
            ' LIN numbers the rows 1, 2, 3… from the row count before each Add.
            newRow1("LIN") = dtDetalle.Rows.Count + 1
            For Each columna As String In New String() {"CODPRESTAMO", "NUMPRESTAMO", "NUMCUOTA", "VENCIMIENTO", "ORDENCOMPRANRO", "NUMSOCIO", "SOCIO"}
                newRow1(columna) = cuotas.Rows(Index).Item(columna)
            Next
            ' Each amount is passed through a currency field and its TextoSQL before being stored,
            ' so the grid takes that field's text form.
            TxtMoneda13.Text = cuotas.Rows(Index).Item("AMORTIZACION")
            TxtMoneda13.TextoSQL(TxtMoneda13.Text)
            newRow1("AMORTIZACION") = TxtMoneda13.Text
            TxtMoneda14.Text = cuotas.Rows(Index).Item("INTERES")
            TxtMoneda14.TextoSQL(TxtMoneda14.Text)
            newRow1("INTERES") = TxtMoneda14.Text
            TxtMoneda15.Text = cuotas.Rows(Index).Item("CUOTA")
            TxtMoneda15.TextoSQL(TxtMoneda15.Text)
            newRow1("CUOTA") = TxtMoneda15.Text
            ' Every installment starts with a discount of 0.
            TxtMoneda16.Text = "0"
            TxtMoneda16.TextoSQL(TxtMoneda16.Text)
            newRow1("DESCUENTO") = TxtMoneda16.Text
            dtDetalle.Rows.Add(newRow1)
        Next
        ' Only TxtMoneda13 is cleared afterwards; TxtMoneda14 through 16 keep the last row's
        ' values.
        TxtMoneda13.Text = ""
        dgDetalle.DataSource = dtDetalle
    End Sub

    ''' <summary>Muestra u oculta el panel con las cuotas que se cancelan; mostrado, queda delante de los campos.</summary>
    Private Sub cmdCuotas_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCuotas.Click
        ' BringToFront keeps the panel above the other fields whenever it is shown.
        Panel1.Visible = Not Panel1.Visible
        Panel1.BringToFront()
    End Sub

    ' "Nuevo" y "Ultimo" (lo que se hace después de grabar) se excluyen: siempre queda uno marcado.
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' The two handlers do not loop: setting the other box fires its handler once, which
        ' assigns this box the value it already holds, and CheckedChanged does not fire again for
        ' an unchanged value.
        CheckBox2.Checked = Not CheckBox1.Checked
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        CheckBox1.Checked = Not CheckBox2.Checked
    End Sub

    ''' <summary>
    ''' Enter moves focus from the first range field to the second, and from the second to the
    ''' charges field. Any other key is accepted only if it is a digit or a control character such
    ''' as Backspace.
    ''' </summary>
    Private Sub Cuotas_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda18.KeyPress, TxtMoneda20.KeyPress
        If e.KeyChar = Chr(13) Then
            e.Handled = True
            If sender Is TxtMoneda18 Then TxtMoneda20.Focus() Else TxtMoneda8.Focus()
        ElseIf Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Up and Down arrows move between the loan field, the two range fields and the charges field
    ''' in that order.
    ''' </summary>
    Private Sub Cuotas_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda18.KeyDown, TxtMoneda20.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                If sender Is TxtMoneda18 Then TextBox8.Focus() Else TxtMoneda18.Focus()
            Case Keys.Down
                If sender Is TxtMoneda18 Then TxtMoneda20.Focus() Else TxtMoneda8.Focus()
        End Select
    End Sub

    ''' <summary>Con el rango de cuotas completo, carga los saldos y las cuotas de ese rango del préstamo.</summary>
    Private Sub TxtMoneda20_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda20.Validated
        ' A range is loaded only while saving is enabled and a loan is chosen.
        If cmdGrabar.Enabled = False Or Val(TextBox8.Tag) = 0 Or TextBox8.Text.Trim = "" Then Exit Sub
        Dim desde As Integer = CInt(Val(TxtMoneda18.TxtMonedaBase))
        Dim hasta As Integer = CInt(Val(TxtMoneda20.TxtMonedaBase))
        ' Val gives 0 for blank text, so nothing loads until both limits are filled.
        If desde = 0 Or hasta = 0 Then Exit Sub
        If hasta < desde Then
            Mensaje("La cuota hasta no puede ser menor a la cuota desde", Nothing)
            TxtMoneda20.Focus()
            Exit Sub
        End If
        ' Loads the balances for the range, which also refills the grid through cargarCuotas1.
        datosPrestamo2(Val(TextBox8.Tag), desde, hasta)
    End Sub

    ''' <summary>Un cambio en saldos o en la fecha de la última planilla rehace los totales del préstamo cargado.</summary>
    Private Sub Saldos_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda1.Validated, TxtMoneda5.Validated, Fecha4.Validated
        ' The Fecha4 message is shown even when no recalculation follows.
        If sender Is Fecha4 Then Mensaje(Fecha4.Mensaje, Nothing)
        If cmdGrabar.Enabled = True And Val(TextBox8.Tag) <> 0 And TextBox8.Text.Trim <> "" Then
            totales(Val(TextBox8.Tag))
        End If
    End Sub

End Class
End Namespace
