Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports Xamarin.Forms
Imports XamarinFormsPlatform
Imports Loan = prestamos.Loan
Imports LoanService = prestamos.LoanService

''' <summary>
''' The phone loan calculator (Prestamos/src/prestamos), driven page by page through the platform
''' stand-in as a user would, and read back from its controls and its database.
''' </summary>
Public Class MobileTests
    Implements IDisposable

    ReadOnly culturaAnterior As CultureInfo = Thread.CurrentThread.CurrentCulture

    Shared Sub New()
        ' The app opens Loans.db3 once, in the user's local data folder: here a folder of the tests.
        Dim anterior = Environment.GetEnvironmentVariable("XDG_DATA_HOME")
        Dim datos = Path.Combine(Path.GetTempPath(), "prestamos-pruebas-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(datos)
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", datos)
        Dim abierta = prestamos.App.Database
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", anterior)
        Dim borrar As EventHandler = Sub() If Directory.Exists(datos) Then Directory.Delete(datos, True)
        AddHandler AppDomain.CurrentDomain.DomainUnload, borrar
        AddHandler AppDomain.CurrentDomain.ProcessExit, borrar
    End Sub

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("es-ES")
        For Each guardado In Guardados()
            prestamos.App.Database.DeleteLoanAsync(guardado).Wait()
        Next
        Plataforma.Iniciar()
        Plataforma.Mostrar(New prestamos.App())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Thread.CurrentThread.CurrentCulture = culturaAnterior
    End Sub

    <Fact>
    Public Sub PaymentArithmetic()
        Dim servicio As New LoanService()
        Dim anual As New Loan With {.Principal = 10000, .InterestRate = 12, .Years = 1}
        Assert.Equal(888.49, servicio.CalculateMonthlyPayment(anual), 2)
        Assert.Equal(661.85, servicio.CalculateTotalInterestPaid(anual), 2)
        Assert.Equal(10661.85, servicio.CalculateTotalAmountPaid(anual), 2)
        Dim sinInteres As New Loan With {.Principal = 1200, .InterestRate = 0, .Years = 1, .Months = 6}
        Assert.Equal(1200 / 18, servicio.CalculateMonthlyPayment(sinInteres), 6)
        Assert.Equal(0, servicio.CalculateTotalInterestPaid(sinInteres), 6)
    End Sub

    <Fact>
    Public Sub MainPageOpensEachJob()
        Dim inicio = Pagina(Of prestamos.MainPage)()
        ' Back at the root is left to the phone, which closes the app; on any other page it returns
        ' to the root, also from a main page opened again with the home button.
        Assert.False(Plataforma.Atras())
        Plataforma.Tocar(inicio.FindByName(Of Button)("AddLoanButton"))
        Assert.IsType(Of Loan)(Pagina(Of prestamos.LoanEntryPage)().BindingContext)
        Plataforma.Tocar(Pagina(Of prestamos.LoanEntryPage)().FindByName(Of Button)("btn_home"))
        Assert.NotSame(inicio, Pagina(Of prestamos.MainPage)())
        Assert.True(Plataforma.Atras())
        Assert.Same(inicio, Pagina(Of prestamos.MainPage)())
        Plataforma.Tocar(Pagina(Of prestamos.MainPage)().FindByName(Of Button)("CompareLoansButton"))
        Pagina(Of prestamos.LoanComparisonPage)()
        Assert.True(Plataforma.Atras())
        Assert.Same(inicio, Pagina(Of prestamos.MainPage)())
    End Sub

    <Fact>
    Public Sub EntryPageComputesAndSavesTheLoan()
        Dim entrada = NuevoPrestamo("Casa", "1", "0", "10000", "12")
        Assert.Equal("888,49", entrada.FindByName(Of Entry)("MonthlyPaymentEntry").Text)
        Dim inicio = New DateTime(2025, 3, 1)
        Plataforma.Ejecutar(Sub() entrada.FindByName(Of DatePicker)("StartDatePicker").Date = inicio)
        Assert.True(Plataforma.Tocar(entrada.FindByName(Of Button)("SaveButton")))
        Pagina(Of prestamos.LoansPage)()
        Dim guardado = Guardados().Single()
        Assert.Equal({"Casa", "10000", "12", "1", "0", "888,49", "01/03/2025"},
                     {guardado.Name, guardado.Principal.ToString(), guardado.InterestRate.ToString(), guardado.Years.ToString(),
                      guardado.Months.ToString(), guardado.MonthlyPayment.ToString(), guardado.StartDate.ToString("dd/MM/yyyy")})
        Assert.Contains("Préstamo guardado!", Plataforma.Avisos.Last())
        Assert.True(Plataforma.Atras())
        Pagina(Of prestamos.MainPage)()
    End Sub

    <Fact>
    Public Sub EntryPageComputesOnlyARealLockedField()
        Dim entrada = NuevoPrestamo("Casa", "1", "0", "10000", "12")
        ' With the term locked, a payment that doesn't cover the month's interest (100) ends no loan.
        Plataforma.Tocar(entrada.FindByName(Of Button)("btn_lockTerm"))
        Plataforma.Escribir(entrada.FindByName(Of Entry)("MonthlyPaymentEntry"), "50")
        Assert.Equal({"1", "0"}, {entrada.FindByName(Of Entry)("YearsEntry").Text, entrada.FindByName(Of Entry)("MonthsEntry").Text})
        ' With the principal locked, an emptied payment computes nothing.
        Plataforma.Tocar(entrada.FindByName(Of Button)("btn_lockPrincipal"))
        Plataforma.Escribir(entrada.FindByName(Of Entry)("MonthlyPaymentEntry"), "")
        Assert.Equal("10000", entrada.FindByName(Of Entry)("PrincipalEntry").Text)
    End Sub

    <Fact>
    Public Sub EntryPageSavesNothingWithoutName()
        Dim entrada = NuevoPrestamo("", "1", "0", "10000", "12")
        Dim nombre = entrada.FindByName(Of Entry)("NameEntry")
        Dim guardar = entrada.FindByName(Of Button)("SaveButton")
        Assert.False(guardar.IsEnabled)
        Plataforma.Escribir(nombre, "Casa")
        Assert.True(guardar.IsEnabled)
        ' Clearing the name leaves the button enabled: the save itself must refuse the loan.
        Plataforma.Escribir(nombre, " ")
        Assert.True(Plataforma.Tocar(guardar))
        Assert.Empty(Guardados())
        Assert.Empty(Plataforma.Avisos)
        Assert.IsType(Of prestamos.LoanEntryPage)(Plataforma.PaginaActual)
    End Sub

    <Fact>
    Public Sub LoansPageListsAndOpensTheDetail()
        Guardar("Casa", 10000, 12, 1, 0)
        Guardar("Auto", 5000, 0, 0, 10)
        Plataforma.Tocar(Pagina(Of prestamos.MainPage)().FindByName(Of Button)("ViewLoansButton"))
        Dim lista = Pagina(Of prestamos.LoansPage)(Function(p) p.Loans.Count = 2)
        Assert.Equal({"Casa", "Auto"}, lista.Loans.Select(Function(l) l.Name))
        Plataforma.Ejecutar(Sub() lista.FindByName(Of CollectionView)("LoansCollectionView").SelectedItem = lista.Loans(1))
        Dim detalle = Pagina(Of prestamos.LoanDetailPage)()
        Assert.Equal({"Auto", "5.000,00 €", "0,00%", "0 años, 10 meses", "500,00 €", "0,00 €", "5.000,00 €"},
                     {"LoanNameLabel", "LoanAmountLabel", "InterestRateLabel", "LoanDurationLabel", "MonthlyPaymentLabel",
                      "TotalInterestPaidLabel", "TotalAmountPaidLabel"}.Select(Function(n) detalle.FindByName(Of Label)(n).Text))
        Assert.True(Plataforma.Atras())
        Pagina(Of prestamos.MainPage)()
    End Sub

    <Fact>
    Public Sub AmortizationPageSchedulesEveryInstalment()
        Guardar("Casa", 10000, 12, 1, 3)
        Plataforma.Tocar(Pagina(Of prestamos.MainPage)().FindByName(Of Button)("ViewLoansButton"))
        Dim lista = Pagina(Of prestamos.LoansPage)(Function(p) p.Loans.Count = 1)
        Plataforma.Ejecutar(Sub() lista.FindByName(Of CollectionView)("LoansCollectionView").SelectedItem = lista.Loans(0))
        Plataforma.Tocar(Pagina(Of prestamos.LoanDetailPage)().FindByName(Of Button)("AmortizationButton"))
        Dim tabla = Pagina(Of prestamos.LoanAmortizationPage)(Function(p) p.FindByName(Of ListView)("AmortizationListView").ItemsSource IsNot Nothing)
        Dim filas = tabla.FindByName(Of ListView)("AmortizationListView").ItemsSource.Cast(Of prestamos.AmortizationItem)().ToList()
        Dim cuotas = filas.Where(Function(f) Not f.IsYearlySummary).ToList()
        Assert.Equal(Enumerable.Range(1, 15), cuotas.Select(Function(f) f.Month))
        Assert.Equal(100, cuotas(0).InterestPayment, 2)
        Assert.Equal(10000, cuotas.Sum(Function(f) f.PrincipalPayment), 2)
        Assert.Equal(0, cuotas.Last().RemainingBalance, 2)
        Assert.Equal(New DateTime(2025, 3, 1).AddMonths(14), cuotas.Last().Date)
        ' The last summary holds the second year's three months alone, and only once.
        Assert.Equal(cuotas.Skip(12).Sum(Function(f) f.PrincipalPayment), filas.Last().PrincipalPayment, 2)
        Assert.Equal({12, 15}, filas.Where(Function(f) f.IsYearlySummary).Select(Function(f) f.Month))
        Assert.True(filas.Last().IsYearlySummary)
        Assert.Equal(12, filas.First(Function(f) f.IsYearlySummary).Month)
    End Sub

    <Fact>
    Public Sub ComparisonPageRecommendsTheCheaperLoan()
        Guardar("Casa", 10000, 12, 1, 0)
        Guardar("Auto", 10000, 9, 2, 6)
        Plataforma.Tocar(Pagina(Of prestamos.MainPage)().FindByName(Of Button)("CompareLoansButton"))
        Dim comparar = Pagina(Of prestamos.LoanComparisonPage)(Function(p) p.FindByName(Of Picker)("LoanPicker1").ItemsSource IsNot Nothing)
        Plataforma.Ejecutar(Sub()
                                comparar.FindByName(Of Picker)("LoanPicker1").SelectedIndex = 1
                                comparar.FindByName(Of Picker)("LoanPicker2").SelectedIndex = 0
                            End Sub)
        Dim resultado = comparar.FindByName(Of Label)("ComparisonResultLabel")
        Plataforma.Tocar(Plataforma.Buscar(Of Button)(comparar).Last())
        Assert.StartsWith("Préstamo: Auto", resultado.Text)
        Assert.Contains("meses: 30", resultado.Text)
        Assert.Contains("Interés pagado: 1.204,45", resultado.Text)
        Assert.EndsWith("Casa es el recomendado!", resultado.Text)
    End Sub

    Private Shared Function Guardados() As List(Of Loan)
        Return prestamos.App.Database.GetLoansAsync().Result
    End Function

    Private Shared Sub Guardar(nombre As String, monto As Double, interes As Double, anios As Integer, meses As Integer)
        prestamos.App.Database.SaveLoanAsync(New Loan With {.Name = nombre, .Principal = monto, .InterestRate = interes,
            .Years = anios, .Months = meses, .StartDate = New DateTime(2025, 3, 1)}).Wait()
    End Sub

    ''' <summary>From the main page, opens the loan entry and types a loan into it.</summary>
    Private Shared Function NuevoPrestamo(nombre As String, anios As String, meses As String, monto As String, interes As String) As prestamos.LoanEntryPage
        Plataforma.Tocar(Pagina(Of prestamos.MainPage)().FindByName(Of Button)("AddLoanButton"))
        Dim entrada = Pagina(Of prestamos.LoanEntryPage)()
        For Each campo In {"NameEntry", "YearsEntry", "MonthsEntry", "PrincipalEntry", "InterestRateEntry"}.Zip({nombre, anios, meses, monto, interes}, Function(n, v) Tuple.Create(n, v))
            Plataforma.Escribir(entrada.FindByName(Of Entry)(campo.Item1), campo.Item2)
        Next
        Return entrada
    End Function

    ''' <summary>Waits until the page on top is a T that meets the condition.</summary>
    Private Shared Function Pagina(Of T As Page)(Optional condicion As Func(Of T, Boolean) = Nothing) As T
        Plataforma.Esperar(Function() TypeOf Plataforma.PaginaActual Is T AndAlso (condicion Is Nothing OrElse condicion(DirectCast(Plataforma.PaginaActual, T))))
        Return DirectCast(Plataforma.PaginaActual, T)
    End Function
End Class
