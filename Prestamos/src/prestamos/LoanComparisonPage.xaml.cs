/*
 * Shows a page where the user picks two saved loans and compares them. Each time the page appears,
 * both pickers are filled from the database. The compare handler turns each loan's years and
 * months into a month count and computes a fixed monthly payment with CalculateMonthlyPayment.
 * From that it derives the total paid, the interest and the end date, and writes both summaries to
 * one label, naming the cheaper loan.
 */
using MarcTron.Plugin.Extra;
using prestamos.Resources;
using System;
using System.Linq;
using Xamarin.Forms;

namespace prestamos
{
    public partial class LoanComparisonPage : ContentPage
    {
        public LoanComparisonPage()
        {
            InitializeComponent();
        }

        protected override async void OnAppearing()
        {
            base.OnAppearing();

            // Cargar los préstamos en los pickers
            var loans = await App.Database.GetLoansAsync();
            // Both pickers share one list instance, reloaded every time the page appears.
            LoanPicker1.ItemsSource = loans;
            LoanPicker2.ItemsSource = loans;
        }

        /// <summary>
        /// Returning true stops the default back handling.
        /// </summary>
        protected override bool OnBackButtonPressed()
        {
            // Uses the application main page's navigation, not this page's own navigation.
            var navigationStack = Application.Current.MainPage.Navigation;
            var lastPage = navigationStack.NavigationStack.LastOrDefault();
            // Removes the top page first and then pops to the root.
            navigationStack.RemovePage(lastPage);
            navigationStack.PopToRootAsync();
            return true;
        }



        private void btn_home_Clicked(object sender, EventArgs e)
        {
            Navigation.PushAsync(new MainPage());
        }

        private void OnCompareButtonClicked(object sender, EventArgs e)
        {
            Loan loan1 = LoanPicker1.SelectedItem as Loan;
            Loan loan2 = LoanPicker2.SelectedItem as Loan;

            // If either picker is empty, the label shows a prompt and nothing is computed.
            if (loan1 == null || loan2 == null)
            {
                ComparisonResultLabel.Text = AppResources._selectTheTwoLoans;
                return;
            }

            // Calcular los meses totales para ambos préstamos
            int months1 = loan1.Years * 12 + loan1.Months;
            int months2 = loan2.Years * 12 + loan2.Months;

            // Calcular la cuota mensual
            double monthlyPayment1 = CalculateMonthlyPayment(loan1.Principal, loan1.InterestRate, months1);
            double monthlyPayment2 = CalculateMonthlyPayment(loan2.Principal, loan2.InterestRate, months2);

            // Calcular el interés total y el monto final para ambos préstamos
            double totalAmount1 = monthlyPayment1 * months1;
            double totalAmount2 = monthlyPayment2 * months2;
            // Interest is the total paid minus the principal, so it assumes every payment is the
            // same.
            double totalInterest1 = totalAmount1 - loan1.Principal;
            double totalInterest2 = totalAmount2 - loan2.Principal;

            // Obtener la fecha de término de los préstamos (fecha de inicio + meses)
            var endDate1 = loan1.StartDate.AddMonths(months1);
            var endDate2 = loan2.StartDate.AddMonths(months2);

            // Comparar cuál préstamo es mejor
            string betterLoan = totalAmount1 < totalAmount2 ? loan1.Name : loan2.Name;

            // Mostrar los resultados comparativos
            ComparisonResultLabel.Text = $"{AppResources._loan}: {loan1.Name}\n" +
                                         $"{AppResources._startDate}: {loan1.StartDate:d}\n" +
                                         $"{AppResources._endDate}: {endDate1:d}\n" +
                                         $"{AppResources._months}: {months1}\n" +
                                         $"{AppResources._interestPaid}: {totalInterest1:N2}\n" +
                                         $"{AppResources._totalAmount}: {totalAmount1:N2}\n\n" +
                                         $"{AppResources._loan}: {loan2.Name}\n" +
                                         $"{AppResources._startDate}: {loan2.StartDate:d}\n" +
                                         $"{AppResources._endDate}: {endDate2:d}\n" +
                                         $"{AppResources._months}: {months2}\n" +
                                         $"{AppResources._interestPaid}: {totalInterest2:N2}\n" +
                                         $"{AppResources._totalAmount}: {totalAmount2:N2}\n\n" +
                                         $"{betterLoan} {AppResources._isTheRecomended}";
        }

        /// <summary>
        /// Computes the annuity payment P·r·(1+r)^n/((1+r)^n−1), where the rate is an annual
        /// percentage. For example, 1000 at 12% over 12 months gives r = 0.01, a factor of about
        /// 1.1268, and a payment of about 88.85. That makes about 1066.19 in total.
        /// </summary>
        private double CalculateMonthlyPayment(double principal, double annualInterestRate, int totalMonths)
        {
            double monthlyInterestRate = (annualInterestRate / 100) / 12;

            // A zero or negative rate makes the formula's denominator zero or meaningless, so the
            // principal is split evenly instead.
            if (monthlyInterestRate <= 0)
            {
                return principal / totalMonths; // Pago lineal si la tasa es cero
            }

            double factor = Math.Pow(1 + monthlyInterestRate, totalMonths);
            return principal * (monthlyInterestRate * factor) / (factor - 1);
        }

    }
}
