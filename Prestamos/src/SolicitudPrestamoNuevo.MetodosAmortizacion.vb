' Builds the repayment schedule for a loan application under four amortization methods: French,
' German, American and direct. Each method clears the detail table and walks the instalments,
' working out each due date, capital, amortization, interest and charges. It stores those figures
' in form-level fields and then calls MakeDatasetDetalle, which turns the fields into one grid
' row. After the loop, MakeTotales adds up the table into the summary labels. A Finally block then
' rebinds the grid and moves the cursor to the last row, or unbinds the grid when no row was
' produced. Validaciones checks the input fields, and the remaining handlers deal with co-signers,
' the term-unit combo and keyboard navigation.
#Region "Imports"
Imports MetroFormCustomControls
#End Region

Namespace Prestamos
    Partial Public Class SolicitudPrestamoNuevo
        Inherits MetroFramework.Forms.MetroForm

#Region " Declaraciones "

#End Region

#Region " Funciones "

        ''' <summary>
        ''' Works only while cmdGrabar is enabled. The Try covers both the selection check and
        ''' EliminarCodeudor, so an exception from either one shows the same "select a reference"
        ''' prompt instead of propagating.
        ''' </summary>
        Private Sub LinkEliminar_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkEliminar.LinkClicked
            If cmdGrabar.Enabled = True Then
                Try
                    If dgCodeudor.IsSelected(dgCodeudor.CurrentRowIndex) = False Then
                        Principal.Mensaje("Seleccione una Referencia", Nothing)
                    Else
                        EliminarCodeudor()
                    End If
                Catch ex As Exception
                    Principal.Mensaje("Seleccione una Referencia", Nothing)
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Runs on GotFocus, not on click, so tabbing onto the link also adds a co-signer, but only
        ''' while cmdGrabar is enabled.
        ''' </summary>
        Private Sub LinkAgregar_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles LinkAgregar.GotFocus
            If cmdGrabar.Enabled = True Then AgregarCodeudor()
        End Sub

        ''' <summary>
        ''' Builds a two-row term-unit table in memory, with "D" for days and "M" for months. Index
        ''' 1 (months) is preselected. Every schedule method and Validaciones treat SelectedIndex =
        ''' 1 as months and anything else as days, so reordering these rows would swap how due dates
        ''' advance.
        ''' </summary>
        Private Sub CargarCombo()
            dtTipoPlazo = New DataTable("TIPOPLAZO")
            Dim dc As DataColumn
            Dim drr As DataRow
            dc = New DataColumn("CODPLAZO")
            dc.DataType = System.Type.GetType("System.String")
            dtTipoPlazo.Columns.Add(dc)

            dc = New DataColumn("DESPLAZO")
            dc.DataType = System.Type.GetType("System.String")
            dtTipoPlazo.Columns.Add(dc)

            drr = dtTipoPlazo.NewRow()
            drr("CODPLAZO") = "D"
            drr("DESPLAZO") = "Días"
            dtTipoPlazo.Rows.Add(drr)

            drr = dtTipoPlazo.NewRow()
            drr("CODPLAZO") = "M"
            drr("DESPLAZO") = "Mes/es"
            dtTipoPlazo.Rows.Add(drr)

            ComboBox1.DataSource = dtTipoPlazo
            ComboBox1.ValueMember = "CODPLAZO"
            ComboBox1.DisplayMember = "DESPLAZO"
            ComboBox1.SelectedIndex = 1

        End Sub

        ''' <summary>
        ''' Appends one instalment to dtDetalle, using the form-level fields set by the calling
        ''' method, so those fields must be assigned before each call. LIN is the 1-based row count,
        ''' so Rows(Lin - 1) is the row just added. Money columns are rounded to whole units and IVA
        ''' to two decimals. The grid is styled and bound only the first time, while its DataSource
        ''' is still Nothing.
        ''' </summary>
        Private Sub MakeDatasetDetalle()
            Dim dr As DataRow
            Dim Lin As Integer
            Lin = dtDetalle.Rows.Count + 1

            dr = dtDetalle.NewRow
            dr("LIN") = Lin
            dtDetalle.Rows.Add(dr)

            ' dtDetalle must already contain every column named here; assigning to a missing
            ' column throws.
            dtDetalle.Rows(Lin - 1)("VENCIMIENTO") = vencim.ToShortDateString
            dtDetalle.Rows(Lin - 1)("CAPITAL") = Math.Round(capitalprestamo, 0)
            dtDetalle.Rows(Lin - 1)("AMORTIZACION") = Math.Round(amortizacionprestamo, 0)
            dtDetalle.Rows(Lin - 1)("GASTOS ADMINISTRATIVOS") = Math.Round(gastoadmin, 0)
            dtDetalle.Rows(Lin - 1)("INTERES") = Math.Round(interesprestamo, 0)
            dtDetalle.Rows(Lin - 1)("CUOTA") = Math.Round(montocuota, 0)
            dtDetalle.Rows(Lin - 1)("IVA") = Math.Round(totalIva, 2)

            If dgDetalle.DataSource Is Nothing Then
                MakeStyleDetalle()
                dgDetalle.DataSource = dtDetalle
            End If
        End Sub

        ''' <summary>
        ''' Same as MakeDatasetDetalle, but it fills dtDetalleNvo and puts interest without IVA
        ''' (interespmosiniva) in INTERESSINIVA instead of an administrative-costs column. Because
        ''' it also binds only when the grid has no DataSource, whichever builder runs first decides
        ''' what the grid shows.
        ''' </summary>
        Private Sub MakeDatasetDetalleNuevo()
            Dim dr As DataRow
            Dim Lin As Integer
            Lin = dtDetalleNvo.Rows.Count + 1
            dr = dtDetalleNvo.NewRow
            dr("LIN") = Lin
            dtDetalleNvo.Rows.Add(dr)

            dtDetalleNvo.Rows(Lin - 1)("VENCIMIENTO") = vencim.ToShortDateString
            dtDetalleNvo.Rows(Lin - 1)("CAPITAL") = Math.Round(capitalprestamo, 0)
            dtDetalleNvo.Rows(Lin - 1)("AMORTIZACION") = Math.Round(amortizacionprestamo, 0)
            dtDetalleNvo.Rows(Lin - 1)("INTERESSINIVA") = Math.Round(interespmosiniva, 0)
            dtDetalleNvo.Rows(Lin - 1)("INTERES") = Math.Round(interesprestamo, 0)
            dtDetalleNvo.Rows(Lin - 1)("CUOTA") = Math.Round(montocuota, 0)
            dtDetalleNvo.Rows(Lin - 1)("IVA") = Math.Round(totalIva, 2)

            If dgDetalle.DataSource Is Nothing Then
                MakeStyleDetalleNuevo()
                dgDetalle.DataSource = dtDetalleNvo
            End If
        End Sub

        ''' <summary>
        ''' French method: a fixed instalment, with interest charged on the outstanding balance. The
        ''' insurance amount is added to the financed capital and spread evenly over the
        ''' instalments. Each figure is adjusted to whole units, and running totals let the final
        ''' instalment absorb the accumulated difference in insurance, amortization and interest.
        ''' </summary>
        Private Sub MetodoFrances()

            Dim capital, interespmos, tasaporcien, tasapormil, vtasainteres, vtasanumer, vtasasinera As Decimal
            Dim cuota, vinteres, valoramort, salcap, totinte, porcIva, calIva As Decimal
            Dim numerocuotas As Long
            Dim fechapresta As Date
            Dim plazo As Integer
            Dim ap, acertar, cargoseguro, TcuotaA, TIvaA, TAjusteA As Decimal
            Dim TcapA, TInteA, TCostoA As Integer

            Dim totalInteres, totalcuotas, sumaIva, sumaCuotas, cont1 As Decimal


            Try
                LimpiarDetalleCuota()

                ' CDec throws on non-numeric text. An exception here skips the loop and
                ' MakeTotales, and only the Finally block runs.
                capital = CDec(TxtMoneda1.Text) + CDec(TxtMoneda4.Text) 'Valor prestamo + seguro
                interespmos = CDec(TxtMoneda4.Text)

                tasaporcien = 0
                vtasainteres = 0
                tasapormil = 0
                ' Val returns 0 for text it cannot read, so a blank rate takes the zero-rate
                ' branch below instead of failing.
                tasaporcien = CDec(Val(txtPorcentaje.Text))

                ' Turns an annual percentage into a monthly fraction: 12 becomes 1, then 0.01.
                vtasainteres = tasaporcien / 12 'paso por un año interes mensual 
                tasapormil = vtasainteres / 100
                ' Val yields 0 for a blank or non-numeric count. Zero instalments then reach a
                ' division and throw.
                numerocuotas = CLng(Val(TextBox7.Text)) 'numero de cuotas
                vtasanumer = tasapormil * ((1 + tasapormil) ^ numerocuotas)
                vtasasinera = ((1 + tasapormil) ^ numerocuotas) - 1
                ' This is the fixed annuity payment. 1,200,000 at 12% a year is 1% a month; over
                ' 12 instalments the factor is about 0.088849, giving about 106,618.55. A zero
                ' rate spreads the capital evenly over the instalments; zero instalments make the
                ' Decimal division throw, and the Finally block still runs.
                If tasapormil = 0 Then
                    cuota = capital / numerocuotas
                Else
                    cuota = (capital * vtasanumer) / vtasasinera
                End If
                ' Due dates accumulate from the previous date, not from today. AddMonths clamps to
                ' the end of the month, so a loan taken on 31 January with monthly steps falls due
                ' on 28 February and then 28 March.
                fechapresta = Date.Now
                ' CInt throws on non-numeric text, and rounds a decimal term such as 1.5 to a
                ' whole number.
                plazo = CInt(TextBox5.Text)

                Dim i As Integer

                ap = 0
                salcap = capital
                '--------------calculo metodo frances----------------


                lblPorcentaje.Text = Principal.funcion.Ajuste(vtasainteres, 4)  'Calcula la tasa y la imprime en pantalla
                lblCuota.Text = Principal.funcion.Ponerpuntos(Principal.funcion.Ajuste(cuota, 0))  'Calcula cuota fija y la imprime en pantalla
                ' cont1 is the capital shown on each row. It drops at the end of each pass by the
                ' net amortization plus the insurance charge, which together equal the full
                ' adjusted amortization.
                cont1 = capital
                For i = 1 To numerocuotas
                    capitalprestamo = cont1
                    'dia de vencimiento
                    If ComboBox1.SelectedIndex = 1 Then 'vence en mes
                        fechapresta = fechapresta.AddMonths(plazo)
                    Else
                        fechapresta = fechapresta.AddDays(plazo)
                    End If

                    ' Insurance spread evenly: 120,000 over 12 instalments is 10,000 per
                    ' instalment.
                    cargoseguro = (interespmos / numerocuotas) ' cargo por seguro

                    ' With 1,200,000 at 1% a month, the first interest is 12,000. The amortization
                    ' is then about 106,618.55 - 12,000 = 94,618.55, and the balance falls to
                    ' about 1,105,381.45. ap keeps the sum of unadjusted interest, which serves as
                    ' the reference for the last-row corrections.
                    vinteres = salcap * tasapormil  'calcula el interes
                    valoramort = cuota - vinteres 'da el valore de la cuota de capital
                    ap = ap + vinteres 'suma el interes
                    salcap = salcap - valoramort

                    vencim = fechapresta.ToShortDateString

                    ' Adds up the adjusted insurance charges. On the last instalment the gap
                    ' against the entered insurance is taken off that row. For example, if the
                    ' adjusted charges sum to 99 against 100, acertar is -1 and the last charge
                    ' rises by 1. The comparison converts TxtMoneda4.Text to a number implicitly.
                    TcuotaA = TcuotaA + Principal.funcion.Ajuste(cargoseguro, 0)
                    If i = numerocuotas Then
                        If TcuotaA <> TxtMoneda4.Text Then
                            acertar = TcuotaA - TxtMoneda4.Text
                            cargoseguro = Principal.funcion.Ajuste(cargoseguro, 0) - Principal.funcion.Ajuste(acertar, 0)
                        End If
                    End If
                    ' Same last-row correction for amortization. The adjusted amortizations must
                    ' add up to capital, which here includes the insurance.
                    totalcuotas = totalcuotas + Principal.funcion.Ajuste(valoramort, 0)
                    If i = numerocuotas Then
                        acertar = totalcuotas - capital
                        If totalcuotas <> capital Then
                            valoramort = Principal.funcion.Ajuste(valoramort, 0) - Principal.funcion.Ajuste(acertar, 0)
                        End If
                    End If
                    ' Takes the insurance charge out of the amortization, so the capital column
                    ' excludes insurance while the row total still matches the fixed instalment.
                    valoramort = Principal.funcion.Ajuste(valoramort, 0) - cargoseguro
                    ' The adjusted interest is reconciled against ap on the last row, so the
                    ' interest column sums to the unadjusted total.
                    totinte = totinte + Principal.funcion.Ajuste(vinteres, 0)
                    If i <> numerocuotas Then
                    Else
                        If totinte <> ap Then
                            acertar = totinte - ap
                            vinteres = Principal.funcion.Ajuste(vinteres, 0) - acertar
                        End If
                    End If
                    ' IVA is treated as already inside the interest, at one eleventh, which is a
                    ' 10% tax on the net amount. For example, 11,000 of interest gives 1,000 of
                    ' IVA and 10,000 of net interest.
                    porcIva = Principal.funcion.Ajuste(vinteres, 0)
                    calIva = Principal.funcion.Ajuste(porcIva / 11, 0)
                    sumaIva = sumaIva + calIva
                    totalInteres = totalInteres + Principal.funcion.Ajuste(vinteres, 0)
                    ' The interest column keeps the net figure after the IVA share is removed.
                    ' totalInteres still sums the gross adjusted interest and is reconciled
                    ' against ap on the last row.
                    vinteres = Principal.funcion.Ajuste(vinteres, 0) - Principal.funcion.Ajuste(vinteres / 11, 0)
                    If i <> numerocuotas Then
                    Else
                        If totalInteres <> ap Then
                            acertar = totalInteres - ap

                            vinteres = vinteres - (acertar)
                        End If
                    End If
                    'Calculamos sumas de cada una de las columnas
                    TcapA = CInt(valoramort)
                    TCostoA = CInt(cargoseguro)
                    TInteA = CInt(vinteres)


                    TIvaA = calIva
                    ' If capital, insurance, net interest and IVA do not add up to the adjusted
                    ' instalment, the row still shows the instalment. The difference is saved in
                    ' TAjusteA and added to the last row's total.
                    Dim tototal As Decimal = (CInt(TcapA + TCostoA + TInteA)) + TIvaA
                    If tototal <> Principal.funcion.Ajuste(cuota, 0) Then
                        Dim tInc As Decimal = tototal - Principal.funcion.Ajuste(cuota, 0)
                        tototal = Principal.funcion.Ajuste(cuota, 0)
                        TAjusteA = TAjusteA + tInc
                    End If

                    If i = numerocuotas Then
                        tototal = tototal + TAjusteA
                    End If

                    sumaCuotas = sumaCuotas + tototal
                    ' These form-level fields are what MakeDatasetDetalle reads. In this method
                    ' gastoadmin carries the per-instalment insurance charge.
                    amortizacionprestamo = valoramort
                    interesprestamo = vinteres
                    gastoadmin = cargoseguro
                    interesprestamo = vinteres
                    totalIva = calIva
                    montocuota = tototal

                    MakeDatasetDetalle()
                    cont1 = cont1 - valoramort - CDec(cargoseguro)
                Next
                ' Reached only when the loop finishes. After an exception the labels keep their
                ' previous totals.
                MakeTotales()
            Finally
                ' Runs on success or failure. A populated table is rebound and the cursor is moved
                ' to its last row. An empty table has its styles cleared and the grid unbound, so
                ' nothing stale stays on screen.
                MakeStyleDetalle()
                dgDetalle.DataSource = dtDetalle

                If Not dtDetalle Is Nothing Then
                    If dtDetalle.Rows.Count <> 0 Then
                        Dim iFila As Integer = dtDetalle.Rows.Count - 1
                        Dim cel As New DataGridCell(iFila, 0)
                        dgDetalle.CurrentCell = cel
                    Else
                        dgDetalle.TableStyles.Clear()
                        dgDetalle.DataSource = Nothing
                    End If
                End If
            End Try


        End Sub

        ''' <summary>
        ''' German method: the amortization is the same every time and interest falls with the
        ''' balance, so instalments decrease. For 1,200,000 at 12% over 12 instalments, the
        ''' amortization is 100,000, the first instalment is 112,000, the second 111,000 and the
        ''' last 101,000.
        ''' </summary>
        Private Sub MetodoAleman()
            Dim capital, tasadeInteres, cargoSeguroPorcen, Interes, amortizacion As Decimal
            Dim i As Integer
            Dim testpagar As Decimal
            Dim plazo As Integer
            Dim numerocuotas As Long
            Dim fechapresta As Date

            Try
                LimpiarDetalleCuota()
                cargoSeguroPorcen = porcSeguro
                'dia de vencimiento
                fechapresta = Date.Now
                ' vencim is both the start point and the previous due date. Each pass computes the
                ' next date from it and then overwrites it.
                vencim = fechapresta
                plazo = CInt(TextBox5.Text)
                numerocuotas = CLng(Val(TextBox7.Text))
                capital = CDec(TxtMoneda1.Text)
                ' The rate is rounded to four decimals as a monthly percentage, for example 12 /
                ' 12 = 1.0000, and shown in the label before being turned into the fraction 0.01.
                ' Unlike Val in the French method, CDec here throws on non-numeric text.
                tasadeInteres = Math.Round(CDec(txtPorcentaje.Text), 4)
                tasadeInteres = Math.Round(tasadeInteres / 12, 4)
                lblPorcentaje.Text = tasadeInteres
                tasadeInteres = tasadeInteres / 100
                ' The amortization stays unrounded. Only MakeDatasetDetalle rounds what it stores,
                ' so 1,000,000 over 3 instalments appears as 333,333 on each row.
                amortizacion = capital / numerocuotas

                For i = 1 To numerocuotas 'Calculo Metodo Aleman
                    capitalprestamo = capital

                    'dia de vencimiento
                    If ComboBox1.SelectedIndex = 1 Then 'vence en mes
                        fechapresta = vencim.AddMonths(plazo)
                    Else
                        fechapresta = vencim.AddDays(plazo)
                    End If

                    ' Insurance at porcSeguro per thousand of the current capital. At 2 per
                    ' thousand, 1,200,000 gives 2,400. This figure is not added to testpagar.
                    montoseguro = (capital * cargoSeguroPorcen) / 1000

                    Interes = capital * tasadeInteres
                    Interes = Math.Round(Interes, 2)
                    testpagar = amortizacion + Interes
                    vencim = fechapresta.ToShortDateString

                    montocuota = testpagar
                    interesprestamo = Interes
                    amortizacionprestamo = amortizacion
                    MakeDatasetDetalle()

                    ' The balance for the next row's interest drops by one fixed amortization,
                    ' reaching zero after the final instalment.
                    capital = capital - amortizacion
                Next
                MakeTotales()
            Finally
                MakeStyleDetalle()
                dgDetalle.DataSource = dtDetalle

                If Not dtDetalle Is Nothing Then
                    If dtDetalle.Rows.Count <> 0 Then
                        Dim iFila As Integer = dtDetalle.Rows.Count - 1
                        Dim cel As New DataGridCell(iFila, 0)
                        dgDetalle.CurrentCell = cel
                    Else
                        dgDetalle.TableStyles.Clear()
                        dgDetalle.DataSource = Nothing
                    End If
                End If
            End Try
        End Sub

        ''' <summary>
        ''' American method: each instalment pays only the interest on the full capital, and the
        ''' capital is returned in the final instalment. seguro keeps its default of zero in this
        ''' method. So 1,200,000 at 12% over 12 instalments gives eleven rows of 12,000 and a final
        ''' row of 1,212,000.
        ''' </summary>
        Private Sub MetodoAmericano()
            Dim interes, capital, capiCuota, cargoSeguroPorcen, seguro, tasa, saldo As Decimal
            Dim k As Integer
            Dim plazo As Integer
            Dim numerocuotas As Long
            Dim fechapresta As Date
            Try
                LimpiarDetalleCuota()
                cargoSeguroPorcen = porcSeguro
                'dia de vencimiento
                fechapresta = Date.Now
                vencim = fechapresta
                plazo = CInt(TextBox5.Text)
                numerocuotas = CLng(Val(TextBox7.Text))
                capital = CDec(TxtMoneda1.Text)
                capital = capital + seguro
                interes = Math.Round(CDec(txtPorcentaje.Text), 4)
                interes = Math.Round(interes / 12, 4)
                lblPorcentaje.Text = interes
                tasa = interes / 100
                saldo = capital

                Dim valcapital As Decimal = 0
                ' Interest is worked out once, on the initial capital, rounded to two decimals,
                ' and charged unchanged on every row.
                capiCuota = capital * tasa
                capiCuota = Math.Round(capiCuota, 2)
                For k = 1 To numerocuotas  'Calculo de Metodo Americano 
                    capitalprestamo = saldo
                    'dia de vencimiento
                    If ComboBox1.SelectedIndex = 1 Then 'vence en mes
                        fechapresta = vencim.AddMonths(plazo)
                    Else
                        fechapresta = vencim.AddDays(plazo)
                    End If
                    vencim = fechapresta.ToShortDateString

                    ' Per-thousand insurance on the remaining balance. The balance only changes on
                    ' the last row, so the charge stays constant until the final row replaces it
                    ' with seguro.
                    montoseguro = (saldo * cargoSeguroPorcen) / 1000

                    montocuota = capiCuota
                    interesprestamo = capiCuota
                    amortizacionprestamo = valcapital
                    ' The final instalment repays the capital net of seguro plus the fixed
                    ' interest. The row total therefore differs from every earlier row.
                    If k = numerocuotas Then
                        montoseguro = seguro
                        amortizacionprestamo = capital - seguro
                        montocuota = amortizacionprestamo + montoseguro + interesprestamo
                    End If
                    MakeDatasetDetalle()
                    ' valcapital is zero, so the balance stays at full capital until the final row
                    ' takes it down by the repaid capital.
                    saldo = saldo - amortizacionprestamo
                Next
                MakeTotales()
            Finally
                MakeStyleDetalle()
                dgDetalle.DataSource = dtDetalle

                If Not dtDetalle Is Nothing Then
                    If dtDetalle.Rows.Count <> 0 Then
                        Dim iFila As Integer = dtDetalle.Rows.Count - 1
                        Dim cel As New DataGridCell(iFila, 0)
                        dgDetalle.CurrentCell = cel
                    Else
                        dgDetalle.TableStyles.Clear()
                        dgDetalle.DataSource = Nothing
                    End If
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Direct method: flat interest on the original capital, charged equally every instalment,
        ''' plus a fixed amortization and per-thousand insurance on the declining balance. For
        ''' 1,200,000 at 12% over 12 instalments with 2 per thousand, the first instalment is
        ''' 100,000 + 12,000 + 2,400 = 114,400 and the last is 100,000 + 12,000 + 200 = 112,200.
        ''' </summary>
        Private Sub MetodoDirecto()
            Dim interes, capital, cargoSeguroPorcen, cargoSuma, saldo As Decimal
            Dim k As Integer
            Dim plazo As Integer
            Dim numerocuotas As Long
            Dim fechapresta As Date
            Try
                LimpiarDetalleCuota()
                cargoSeguroPorcen = porcSeguro

                'dia de vencimiento
                fechapresta = Date.Now
                vencim = fechapresta
                plazo = CInt(TextBox5.Text)
                numerocuotas = CLng(Val(TextBox7.Text))
                ' Replaces the rate taken from porcSeguro with the value in lblPorcenSeguro. That
                ' label must hold a number or CDec throws.
                cargoSeguroPorcen = CDec(lblPorcenSeguro.Text)
                capital = CDec(TxtMoneda1.Text)
                capital = capital + cargoSuma
                interes = Math.Round(CDec(txtPorcentaje.Text), 4)
                interes = Math.Round(interes / 12, 4)
                lblPorcentaje.Text = interes
                saldo = capital
                ' Interest for one instalment is fixed from the starting capital. With 1,200,000
                ' and a monthly 1.0000%, this is 12,000 on every row.
                interes = (capital * (interes / 100))
                interes = Math.Round(interes, 2)
                For k = 1 To numerocuotas  'Calculo de Metodo Directo 
                    capitalprestamo = saldo
                    'dia de vencimiento
                    If ComboBox1.SelectedIndex = 1 Then 'vence en mes
                        fechapresta = vencim.AddMonths(plazo)
                    Else
                        fechapresta = vencim.AddDays(plazo)
                    End If
                    vencim = fechapresta.ToShortDateString
                    montoseguro = (saldo * cargoSeguroPorcen) / 1000
                    ' The insurance goes into gastoadmin, so it appears in the row's
                    ' administrative-costs column and inside the instalment.
                    gastoadmin = montoseguro
                    interesprestamo = interes
                    amortizacionprestamo = capital / numerocuotas
                    montocuota = amortizacionprestamo + interesprestamo + montoseguro

                    MakeDatasetDetalle()
                    saldo = saldo - amortizacionprestamo
                Next
                MakeTotales()
            Finally
                MakeStyleDetalle()
                dgDetalle.DataSource = dtDetalle

                If Not dtDetalle Is Nothing Then
                    If dtDetalle.Rows.Count <> 0 Then
                        Dim iFila As Integer = dtDetalle.Rows.Count - 1
                        Dim cel As New DataGridCell(iFila, 0)
                        dgDetalle.CurrentCell = cel
                    Else
                        dgDetalle.TableStyles.Clear()
                        dgDetalle.DataSource = Nothing
                    End If
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Checks the fields in order: term, number of instalments, amount, member. At the first
        ''' failure it shows a message, focuses that field and returns False. The exits without an
        ''' explicit Return give False, the Boolean default.
        ''' </summary>
        Private Function Validaciones() As Boolean
            Dim Plazo As Integer
            Dim Cuota As Long
            Dim fecha As Date
            Dim dtCodPrest As New DataTable

            dtCodPrest.Clear()
            Plazo = 0

            ' IsNumeric accepts values such as "1.5" or " 3". CInt later rounds the first kind,
            ' and Val reads the second.
            If TextBox5.Text.Trim = "" Or Not IsNumeric(TextBox5.Text) Then
                RJMessageBox.Show("Ingrese el plazo", MessageBoxIcon.Information, "Solicitud de Prestamo")
                TextBox5.Focus()
                Return False
            End If

            If TextBox7.Text.Trim = "" Or Not IsNumeric(TextBox7.Text) Then
                RJMessageBox.Show("Ingrese la numero de cuotas", MessageBoxIcon.Information, "Solicitud de Prestamo")
                TextBox7.Focus()
                Exit Function
            End If

            If TxtMoneda1.Text.Trim = "" Or IsNumeric(TxtMoneda1.Text.Trim) = False Then
                RJMessageBox.Show("Ingrese un monto", MessageBoxIcon.Information, "Solicitud de Prestamo")
                TxtMoneda1.Focus()
                Exit Function
            End If

            If TextBox3.Text.Trim = "" Then
                RJMessageBox.Show("Ingrese el Socio", MessageBoxIcon.Information, "Solicitud de Prestamo")
                TextBox3.Focus()
                Exit Function
            End If

            ' The term times the instalment count is the total span from today. For example, 1
            ' month × 12 instalments ends 12 months ahead. A span too large for Integer throws on
            ' assignment, and a date beyond the calendar range makes AddMonths or AddDays throw.
            Plazo = CInt(TextBox5.Text)
            Cuota = CLng(Val(TextBox7.Text))
            Dim ntVencimiento As Integer = Plazo * Cuota

            If ComboBox1.SelectedIndex = 1 Then 'vence en mes
                fecha = Date.Now.AddMonths(ntVencimiento)
            Else 'vence en dia
                fecha = Date.Now.AddDays(ntVencimiento)
            End If

            Return True

        End Function

        ''' <summary>
        ''' Adds up the amortization, interest, instalment and IVA columns of dtDetalle and writes
        ''' them to the summary labels through Ponerpuntos. An empty table gives zeros. Every row
        ''' must hold numbers in these columns, and MakeDatasetDetalle fills all four of them.
        ''' </summary>
        Private Sub MakeTotales()

            Dim tInteres, tCuota, VCuota, tAmort As Decimal
            Dim tIva As Decimal
            Dim iFila As Integer

            For iFila = 1 To dtDetalle.Rows.Count()
                VCuota = Nothing
                VCuota = dtDetalle.Rows(iFila - 1).Item("AMORTIZACION")
                tAmort += VCuota

                VCuota = Nothing
                VCuota = dtDetalle.Rows(iFila - 1).Item("INTERES")
                tInteres += VCuota

                VCuota = Nothing
                VCuota = dtDetalle.Rows(iFila - 1).Item("CUOTA")
                tCuota += VCuota

                VCuota = Nothing
                VCuota = dtDetalle.Rows(iFila - 1).Item("IVA")
                tIva += VCuota
            Next

            lblAmortizacion.Text = tAmort
            lblAmortizacion.Text = Principal.funcion.Ponerpuntos(lblAmortizacion.Text)

            lblCuotaTOTAL.Text = Math.Round(tCuota, 0)
            lblCuotaTOTAL.Text = Principal.funcion.Ponerpuntos(lblCuotaTOTAL.Text)

            ' lblInteresTOTAL gets the unrounded sum, while lblInteres below shows the same sum
            ' rounded to whole units.
            lblInteresTOTAL.Text = tInteres
            lblInteresTOTAL.Text = Principal.funcion.Ponerpuntos(lblInteresTOTAL.Text)

            lblInteres.Text = Math.Round(tInteres, 0)
            lblInteres.Text = Principal.funcion.Ponerpuntos(lblInteres.Text)

            lblIva.Text = Math.Round(tIva, 0)
            lblIva.Text = Principal.funcion.Ponerpuntos(lblIva.Text)

            '        ETIQUETAS HACIA ABAJO
            Dim vTemp As Decimal
            ' The amount has its commas stripped before CDec. Ponerpuntos's result is converted
            ' back to Decimal for vTemp, so that result must parse as a number.
            vTemp = Principal.funcion.Ponerpuntos(CDec(Replace(TxtMoneda1.Text, ",", "")))
            lblMontoRetirar.Text = Math.Round(vTemp, 0)
            lblMontoRetirar.Text = Principal.funcion.Ponerpuntos(lblMontoRetirar.Text)

        End Sub

        ''' <summary>
        ''' Same summary as MakeTotales, read from dtDetalleNvo instead. The label assignments are
        ''' identical, so a change to the summary must be made in both methods.
        ''' </summary>
        Private Sub MakeTotalesNvo()
            Dim vTemp As Decimal
            Dim tInteres, tCuota, VCuota, tAmort As Decimal
            Dim tIva As Decimal

            Dim iFila As Integer
            For iFila = 1 To dtDetalleNvo.Rows.Count()
                VCuota = Nothing
                VCuota = dtDetalleNvo.Rows(iFila - 1).Item("AMORTIZACION")
                tAmort += VCuota

                VCuota = Nothing
                VCuota = dtDetalleNvo.Rows(iFila - 1).Item("INTERES")
                tInteres += VCuota

                VCuota = Nothing
                VCuota = dtDetalleNvo.Rows(iFila - 1).Item("CUOTA")
                tCuota += VCuota

                VCuota = Nothing
                VCuota = dtDetalleNvo.Rows(iFila - 1).Item("IVA")
                tIva += VCuota
            Next

            lblAmortizacion.Text = tAmort
            lblAmortizacion.Text = Principal.funcion.Ponerpuntos(lblAmortizacion.Text)

            lblCuotaTOTAL.Text = Math.Round(tCuota, 0)
            lblCuotaTOTAL.Text = Principal.funcion.Ponerpuntos(lblCuotaTOTAL.Text)

            lblInteresTOTAL.Text = tInteres
            lblInteresTOTAL.Text = Principal.funcion.Ponerpuntos(lblInteresTOTAL.Text)

            lblInteres.Text = Math.Round(tInteres, 0)
            lblInteres.Text = Principal.funcion.Ponerpuntos(lblInteres.Text)

            lblIva.Text = Math.Round(tIva, 0)
            lblIva.Text = Principal.funcion.Ponerpuntos(lblIva.Text)

            '        ETIQUETAS HACIA ABAJO
            vTemp = Principal.funcion.Ponerpuntos(CDec(Replace(TxtMoneda1.Text, ",", "")))
            lblMontoRetirar.Text = Math.Round(vTemp, 0)
            lblMontoRetirar.Text = Principal.funcion.Ponerpuntos(lblMontoRetirar.Text)

        End Sub

        ''' <summary>
        ''' Arrow-key navigation: Up goes back to TextBox4, and Down jumps to cmdGrabar.
        ''' </summary>
        Private Sub txtPorcentaje_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPorcentaje.KeyDown
            Select Case e.KeyCode
                Case Keys.Up
                    TextBox4.Focus()

                Case Keys.Down
                    cmdGrabar.Focus()

            End Select
        End Sub

        Private Sub txtPorcentaje_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPorcentaje.KeyPress
            ' Asc of a carriage return is 13, the same value as Keys.Enter, so pressing Enter
            ' moves focus to cmdGrabar.
            Dim vChar As Short = Asc(e.KeyChar)
            If vChar = Keys.Enter Then
                cmdGrabar.Focus()
            End If
            ' A null character is marked handled so it never reaches the text box.
            If vChar = 0 Then e.Handled = True
        End Sub

#End Region

    End Class
End Namespace
