using MarcTron.Plugin;
using MarcTron.Plugin.Controls;
using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;

namespace prestamos
{
    [XamlCompilation(XamlCompilationOptions.Compile)]
    public partial class LoanAmortizationPage : ContentPage
    {
        private List<AmortizationItem> amortizationScheduleExport;
        private bool _shouldSetEvents = true;

        public LoanAmortizationPage()
        {
            InitializeComponent();
            Title = prestamos.Resources.AppResources._amortizationTable;
            SetEvents();
        }

        protected override void OnAppearing()
        {
            base.OnAppearing();

            // This assumes the previous page set a Loan as BindingContext; any other value makes
            // the cast throw.
            var loan = (Loan)BindingContext;
            LoanNameLabel.Text = loan.Name ?? ""; // Set the label to the loan name passed from the previous page

            // Calculate the amortization schedule
            var amortizationSchedule = CalculateAmortizationSchedule(loan);

            // Display the schedule
            AmortizationListView.ItemsSource = amortizationSchedule;

        }

        private void btn_home_Clicked(object sender, EventArgs e)
        {
            // This pushes a new MainPage onto the stack and does not pop back to the existing one.
            Navigation.PushAsync(new MainPage());
        }
        private void SetEvents()
        {
            // The flag keeps the handler from being attached twice, which would show each
            // interstitial twice.
            if (_shouldSetEvents)
            {
                _shouldSetEvents = false;
                CrossMTAdmob.Current.OnInterstitialLoaded += Current_OnInterstitialLoaded;

            }

        }

        private void Current_OnInterstitialLoaded(object sender, EventArgs e)
        {

            // Each interstitial is shown as soon as it loads, with no further condition.
            CrossMTAdmob.Current.ShowInterstitial();
        }

        private List<AmortizationItem> CalculateAmortizationSchedule(Loan loan)
        {

            double principal = loan.Principal;
            // InterestRate is a yearly percentage, so 12 becomes 0.01 a month.
            double monthlyInterestRate = (loan.InterestRate / 100) / 12; // Monthly interest rate
            int totalMonths = (loan.Years * 12) + loan.Months; // Total loan duration in months
            double monthlyPayment = CalculateMonthlyPayment(principal, monthlyInterestRate, totalMonths); // Monthly payment

            DateTime currentDate = loan.StartDate; // Start date from loan
            double remainingBalance = principal;
            var schedule = new List<AmortizationItem>();

            // Variables to accumulate yearly totals
            double yearlyPrincipal = 0;
            double yearlyInterest = 0;

            for (int month = 1; month <= totalMonths; month++)
            {
                // Calculate monthly interest and principal payment
                double monthlyInterestPay = remainingBalance * monthlyInterestRate;
                double principalPay = monthlyPayment - monthlyInterestPay;

                // Update remaining balance
                remainingBalance -= principalPay;
                // Rounding can leave a tiny negative balance in the last month; the excess is
                // taken back off that month's principal so the balance ends at exactly 0.
                if (remainingBalance < 0)
                {
                    principalPay += remainingBalance;
                    remainingBalance = 0;
                }

                // Add to yearly totals
                yearlyPrincipal += principalPay;
                yearlyInterest += monthlyInterestPay;

                // Add the monthly amortization item to the list
                var amortizationItem = new AmortizationItem
                {
                    Month = month,
                    Date = currentDate,
                    PrincipalPayment = principalPay,
                    InterestPayment = monthlyInterestPay,
                    RemainingBalance = remainingBalance
                };
                schedule.Add(amortizationItem);

                // Every 12 months or at the end of the loan, add a yearly summary row
                if (month % 12 == 0 || remainingBalance == 0)
                {
                    var yearlySummaryItem = new AmortizationItem
                    {
                        Month = month, // Indicating the end of a year
                        Date = currentDate,
                        PrincipalPayment = yearlyPrincipal,
                        InterestPayment = yearlyInterest,
                        RemainingBalance = remainingBalance,
                        IsYearlySummary = true
                    };
                    schedule.Add(yearlySummaryItem);
                    yearlyPrincipal = 0;
                    yearlyInterest = 0;
                }

                // Update current date to the next month
                currentDate = currentDate.AddMonths(1);
            }

            // Adds a summary for the remaining months when the loop has not already added one
            // because the balance reached 0.
            if (totalMonths % 12 != 0 && remainingBalance != 0)
{
                // Add yearly summary for any remaining months at the end
                var finalYearlySummary = new AmortizationItem
                {
                    Month = totalMonths,
                    Date = currentDate.AddMonths(-1),
                    PrincipalPayment = yearlyPrincipal,
                    InterestPayment = yearlyInterest,
                    RemainingBalance = 0,
                    IsYearlySummary = true
                };
                schedule.Add(finalYearlySummary);
            }

            amortizationScheduleExport = schedule; // Save the amortization schedule for export
            return schedule;
        }


        private double CalculateMonthlyPayment(double principal, double interestRate, int totalMonths)
        {
            // At a zero rate the formula divides 0 by 0, so the payment is an even split. With
            // totalMonths of 0 this returns infinity or NaN, and the schedule is empty.
            if (interestRate == 0)
                return principal / totalMonths;

            // Annuity formula P·r·(1+r)^n / ((1+r)^n − 1). For example, 12000 at 1% a month over
            // 12 months gives a factor of about 1.1268 and a payment of about 1066.19.
            double compoundFactor = Math.Pow(1 + interestRate, totalMonths);
            return principal * interestRate * compoundFactor / (compoundFactor - 1);
        }

        private async void OnExportButtonClicked(object sender, EventArgs e)
        {
            await ExportAmortizationAsync();
        }

        public async Task ExportAmortizationAsync()
        {
        }



        private void btn_back_Clicked(object sender, EventArgs e)
        {
            Navigation.PopAsync();
        }
    }
}
