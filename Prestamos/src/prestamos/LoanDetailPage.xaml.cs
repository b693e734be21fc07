/*
 * Shows one loan's stored fields and its computed payment figures, with buttons to delete, edit,
 * view amortization or go home. The constructor stores the loan and fills the labels once through
 * UpdateLoanDetails, which asks a new LoanService for the monthly payment, total interest and
 * total amount. Other handlers pass the loan to LoanEntryPage or LoanAmortizationPage as
 * BindingContext, or delete it from App.Database after confirmation.
 */
using System;
using System.Linq;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;
using prestamos.Resources;

namespace prestamos
{
    [XamlCompilation(XamlCompilationOptions.Compile)]
    public partial class LoanDetailPage : ContentPage
    {
        private Loan _loan;
        public LoanDetailPage(Loan loan)
        {
            InitializeComponent();
            Title = AppResources._loanDetails;
            _loan = loan;
            // _loan must be assigned before this call, since UpdateLoanDetails reads every value
            // from it.
            UpdateLoanDetails();
        }
        /// <summary>
        /// Removes the top page, then pops to the root; returning true stops the default
        /// single-page back navigation.
        /// </summary>
        protected override bool OnBackButtonPressed()
        {
            var nav = Application.Current.MainPage.Navigation;
            Page lastPage = nav.NavigationStack.LastOrDefault();
            nav.RemovePage(lastPage);
            nav.PopToRootAsync();
            return true;
        }
        private void btn_home_Clicked(object sender, EventArgs e) 
        {
            Navigation.PushAsync(new MainPage()); 
        }
        private void UpdateLoanDetails()
        {   
            LoanNameLabel.Text = _loan.Name;
            // "C" and ToShortDateString format with the current culture, so the currency symbol
            // and date order follow device settings.
            LoanAmountLabel.Text = _loan.Principal.ToString("C");
            // F2 keeps two decimals, so 5.5 is shown as "5.50%".
            InterestRateLabel.Text = $"{_loan.InterestRate:F2}%";
            LoanDurationLabel.Text = $"{_loan.Years} {AppResources._years}, {_loan.Months} {AppResources._months}";
            StartDatePicker.Text = _loan.StartDate.ToShortDateString();
            var _loanService = new LoanService();

            double monthlyPayment = _loanService.CalculateMonthlyPayment(_loan);
            double totalInterestPaid = _loanService.CalculateTotalInterestPaid(_loan);
            double totalAmountPaid = _loanService.CalculateTotalAmountPaid(_loan);

            MonthlyPaymentLabel.Text = monthlyPayment.ToString("C");
            TotalInterestPaidLabel.Text = totalInterestPaid.ToString("C");
            TotalAmountPaidLabel.Text = totalAmountPaid.ToString("C");
        }
        
        private async void OnDeleteButtonClicked(object sender, EventArgs e)
        {
            bool answer = await DisplayAlert(AppResources._confirm, AppResources._areYouSureToRemove, AppResources._yes, AppResources._no);
            if (answer)
            {
                // The delete runs only on a "yes" answer; the page pops after the user dismisses
                // the message.
                await App.Database.DeleteLoanAsync(_loan);
                await DisplayAlert(AppResources._message, AppResources._loanRemoved, AppResources._ok);
                await Navigation.PopAsync();
            }
        }
        private async void OnAmortizationButtonClicked(object sender, EventArgs e)
        {
            var amortizationPage = new LoanAmortizationPage
            {
                BindingContext = _loan
            };
            
            await Navigation.PushAsync(amortizationPage);
        }
        private async void EditButton_Clicked(object sender, EventArgs e)
        {
            var amortizationPage = new LoanEntryPage
            {
                BindingContext = _loan
            };
            
            await Navigation.PushAsync(amortizationPage);
        }
    }
}
