// The host of the phone loan calculator on this machine: the Android head (Droid) can't run
// here, so this starts Forms with the platform stand-in (stubs/XamarinFormsPlatform), creates App
// and drives each page's job as a user would, printing what the pages then show.
using System;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Resources;
using Xamarin.Forms;
using XamarinFormsPlatform;

namespace prestamos.Example
{
    static class Program
    {
        static void Main()
        {
            // The app keeps Loans.db3 in the user's local data folder; here it is a fresh folder.
            var datos = Path.Combine(Path.GetTempPath(), "prestamos-ejemplo-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(datos);
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", datos);
            Console.OutputEncoding = new System.Text.UTF8Encoding(false);
            // Spanish numbers, dates and currency, as on the phones the app is written for.
            CultureInfo.DefaultThreadCurrentCulture = CultureInfo.CurrentCulture = new CultureInfo("es-ES");
            try
            {
                Plataforma.Iniciar();
                var app = new App();
                Plataforma.Mostrar(app);
                Console.WriteLine("Inicio: " + Plataforma.PaginaActual.GetType().Name);

                // Enter a loan and save it; the save leads to the saved loans.
                var entrada = NuevoPrestamo("Casa", "1", "0", "10000", "12");
                Console.WriteLine("Alta: cuota " + Campo(entrada, "MonthlyPaymentEntry").Text + " | " +
                                  entrada.FindByName<Label>("LoanResultsLabel").Text.Replace("\n", " | "));
                Plataforma.Tocar(entrada.FindByName<Button>("SaveButton"));
                var lista = Esperar<LoansPage>(p => p.Loans.Count > 0);
                Console.WriteLine("Aviso: " + Plataforma.Avisos.Last());

                // See it in the list.
                foreach (var l in lista.Loans)
                    Console.WriteLine($"Lista: #{l.ID} {l.Name} {l.Principal:N2} al {l.InterestRate}% en {l.Years} años y {l.Months} meses, cuota {l.MonthlyPayment:N2}");

                // Open its detail.
                Plataforma.Ejecutar(() => lista.FindByName<CollectionView>("LoansCollectionView").SelectedItem = lista.Loans[0]);
                var detalle = Esperar<LoanDetailPage>(p => true);
                Console.WriteLine("Detalle: " + string.Join(" | ", new[] { "LoanNameLabel", "LoanAmountLabel", "InterestRateLabel",
                    "LoanDurationLabel", "StartDatePicker", "MonthlyPaymentLabel", "TotalInterestPaidLabel", "TotalAmountPaidLabel" }
                    .Select(n => detalle.FindByName<Label>(n).Text)));

                // See its amortization table.
                Plataforma.Tocar(detalle.FindByName<Button>("AmortizationButton"));
                var tabla = Esperar<LoanAmortizationPage>(p => p.FindByName<ListView>("AmortizationListView").ItemsSource != null);
                var filas = tabla.FindByName<ListView>("AmortizationListView").ItemsSource.Cast<AmortizationItem>().ToList();
                Console.WriteLine("Amortización: " + tabla.FindByName<Label>("LoanNameLabel").Text + ", " + filas.Count(f => !f.IsYearlySummary) + " cuotas");
                foreach (var f in filas.Where(f => f.Month <= 2 || f.Month == 12))
                    Console.WriteLine($"  {(f.IsYearlySummary ? "año" : f.Month.ToString())} {f.Date:MMM yy} capital {f.PrincipalPayment:N2} interés {f.InterestPayment:N2} saldo {f.RemainingBalance:N2}");

                // A second loan, then compare the two.
                AlInicio();
                Plataforma.Tocar(NuevoPrestamo("Auto", "2", "6", "10000", "9").FindByName<Button>("SaveButton"));
                Esperar<LoansPage>(p => p.Loans.Count == 2);
                AlInicio();
                Plataforma.Tocar(Esperar<MainPage>(p => true).FindByName<Button>("CompareLoansButton"));
                var comparar = Esperar<LoanComparisonPage>(p => p.FindByName<Picker>("LoanPicker1").ItemsSource != null);
                Plataforma.Ejecutar(() =>
                {
                    comparar.FindByName<Picker>("LoanPicker1").SelectedIndex = 0;
                    comparar.FindByName<Picker>("LoanPicker2").SelectedIndex = 1;
                });
                var textoComparar = new ResourceManager("prestamos.Resources.AppResources", typeof(App).Assembly).GetString("_compareLoans");
                Plataforma.Tocar(Plataforma.Buscar<Button>(comparar).Single(b => b.Text == textoComparar));
                Console.WriteLine("Comparación: " + comparar.FindByName<Label>("ComparisonResultLabel").Text.Replace("\n", " | "));
            }
            finally
            {
                Directory.Delete(datos, true);
            }
        }

        /// <summary>From the main page, opens the loan entry and types a loan into it.</summary>
        static LoanEntryPage NuevoPrestamo(string nombre, string años, string meses, string monto, string interes)
        {
            Plataforma.Tocar(Esperar<MainPage>(p => true).FindByName<Button>("AddLoanButton"));
            var entrada = Esperar<LoanEntryPage>(p => true);
            Plataforma.Escribir(Campo(entrada, "NameEntry"), nombre);
            Plataforma.Escribir(Campo(entrada, "YearsEntry"), años);
            Plataforma.Escribir(Campo(entrada, "MonthsEntry"), meses);
            Plataforma.Escribir(Campo(entrada, "PrincipalEntry"), monto);
            Plataforma.Escribir(Campo(entrada, "InterestRateEntry"), interes);
            return entrada;
        }

        /// <summary>Presses back until the main page shows (back on the main page itself would close the app).</summary>
        static void AlInicio()
        {
            while (!(Plataforma.PaginaActual is MainPage))
                Plataforma.Atras();
            Esperar<MainPage>(p => true);
        }

        static Entry Campo(Page pagina, string nombre)
        {
            return pagina.FindByName<Entry>(nombre);
        }

        /// <summary>Waits until the page on top is a T that meets the condition.</summary>
        static T Esperar<T>(Func<T, bool> condicion) where T : Page
        {
            Plataforma.Esperar(() => Plataforma.PaginaActual is T && condicion((T)Plataforma.PaginaActual));
            return (T)Plataforma.PaginaActual;
        }
    }
}
