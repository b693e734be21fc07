/*
 * Runs a loan calculator screen that is bound to a Loan object. The user enters the amount, annual
 * rate, term in years and months, and monthly payment, then presses one of four lock buttons to
 * pick which of these is the unknown. Calcular solves for that value with the standard
 * amortization formulas and writes it back into the entries and a summary label. The lock handlers
 * set candadoSeleccionado, disable the entry being solved for and highlight its row through
 * MarcarCandado. Saving and opening the amortization view both copy the date picker onto the Loan
 * first.
 */
using System;
using System.Linq;
using Xamarin.Forms;
using prestamos.Resources;

namespace prestamos
{
    public partial class LoanEntryPage : ContentPage
    {
        /// <summary>
        /// Holds the quantity to solve for. It has to match one of Calcular's case labels ("Term",
        /// "Principal", "Interest", "MonthlyPayment"), or Calcular falls to the default case and
        /// does nothing.
        /// </summary>
        string candadoSeleccionado;
        bool EditoElNombre;

        /// <summary>
        /// Starts in monthly-payment mode with today as the start date. candadoSeleccionado is set
        /// here so that Calcular has a valid case before any lock button is pressed.
        /// </summary>
        public LoanEntryPage()
        {
            InitializeComponent();
            EditoElNombre = false;
            Title = AppResources._loanSimulator;
            StartDatePicker.Date = DateTime.Now;
            candadoSeleccionado = "MonthlyPayment";
        }
        /// <summary>
        /// Handles the back button itself: it removes the top page from the main page's navigation
        /// stack, then pops to the root. Returning true stops the platform's default back action
        /// from also running. The pop is not awaited.
        /// </summary>
        protected override bool OnBackButtonPressed()
        {
            var navigation = Application.Current.MainPage.Navigation;
            var lastPage = navigation.NavigationStack.LastOrDefault();
            navigation.RemovePage(lastPage);
            navigation.PopToRootAsync();
            return true;
        }
        private void btn_home_Clicked(object sender, EventArgs e)
        {
            // Pushes a new MainPage instance on top of the current stack on each click; it does
            // not go back to an existing page.
            this.Navigation.PushAsync(new MainPage());
        }
        private async void OnSaveButtonClicked(object sender, EventArgs e)
        {
            // Saving needs a non-blank name, a positive amount and rate, and a term of at least
            // one month. Otherwise the click does nothing and shows no message.
            var loan = (Loan)this.BindingContext;
            if (!string.IsNullOrWhiteSpace(loan.Name) && loan.Principal > 0 && loan.InterestRate > 0 && (loan.Years > 0 || loan.Months > 0))
            {
                var loantToUpdate = (Loan)this.BindingContext;
                // Takes the start date from the picker at save time, so the stored Loan carries
                // the date currently shown.
                loantToUpdate.StartDate = StartDatePicker.Date;
                await App.Database.SaveLoanAsync(loantToUpdate);
                await DisplayAlert(AppResources._message, AppResources._loanSaved, AppResources._ok);
                await Navigation.PushAsync(new LoansPage());
            }
        }
        private async void OnAmortizationButtonClicked(object sender, EventArgs e)
        {
            var loan = (Loan)this.BindingContext;
            // Set before pushing so that the amortization page, which gets this same Loan as its
            // BindingContext, sees the picked start date.
            loan.StartDate = StartDatePicker.Date;
            var amortizationPage = new LoanAmortizationPage
            {
                BindingContext = loan
            };
            await this.Navigation.PushAsync(amortizationPage);
        }

        /// <summary>
        /// Standard annuity payment: the annual percentage becomes a monthly fraction r, then M =
        /// P·r·(1+r)^n / ((1+r)^n − 1). Example: P=10000 at 6% for 36 months gives r=0.005,
        /// (1.005)^36≈1.1967 and M≈304.22. Calcular only calls this with a positive rate, which
        /// keeps the denominator above zero.
        /// </summary>
        private double CalculateMonthlyPayment(double principal, double interestRate, int totalMonths)
        {
            double monthlyInterestRate = (interestRate / 100) / 12;
            double compoundedInterest = Math.Pow(1 + monthlyInterestRate, totalMonths);
            double monthlyPayment = (principal * monthlyInterestRate * compoundedInterest) / (compoundedInterest - 1);
            return monthlyPayment;
        }
        private double CalculatePrincipal(int totalMonths)
        {
            var monthlyPayment = Convert.ToDouble(MonthlyPaymentEntry.Text);
            var interestRate = Convert.ToDouble(InterestRateEntry.Text);
            var monthlyInterestRate = (interestRate / 100) / 12;
            var compoundedInterest = Math.Pow(1 + monthlyInterestRate, totalMonths);
            double principal = monthlyPayment * (compoundedInterest - 1) / (monthlyInterestRate * compoundedInterest);
            return principal;
        }
        private async void btn_CalculatePrincipal_Clicked(object sender, EventArgs e)
        {
            Loan loan = (Loan)this.BindingContext;
            // The term in months combines both entries, so 2 years and 6 months give 30.
            var totalMonths = loan.Years * 12 + loan.Months;
            PrincipalEntry.Text = CalculatePrincipal(totalMonths).ToString();
            // Shows the same text placed in PrincipalEntry, which is the double's default ToString
            // and is not rounded.
            await DisplayAlert("Mensaje", "el importe es de:" + PrincipalEntry.Text, "ok");
        }

        private void YearsEntry_Focused(object sender, FocusEventArgs e)
        {
            // Limpia el Entry cuando recibe el foco
            if (YearsEntry.Text == "0")
            {
                YearsEntry.Text = null;
            }
        }

        private void MonthsEntry_Focused(object sender, FocusEventArgs e)
        {
            // Limpia el Entry cuando recibe el foco
            if (MonthsEntry.Text == "0")
            {
                MonthsEntry.Text = null;
            }
        }

        private void PrincipalEntry_Focused(object sender, FocusEventArgs e)
        {
            // Limpia el Entry cuando recibe el foco
            if (PrincipalEntry.Text == "0")
            {
                PrincipalEntry.Text = null;
            }
        }

        private void InterestRateEntry_Focused(object sender, FocusEventArgs e)
        {
            // Limpia el Entry cuando recibe el foco
            if (InterestRateEntry.Text == "0")
            {
                InterestRateEntry.Text = null;
            }
        }

        private void MonthlyPaymentEntry_Focused(object sender, FocusEventArgs e)
        {
            // Limpia el Entry cuando recibe el foco
            if (MonthlyPaymentEntry.Text == "0")
            {
                MonthlyPaymentEntry.Text = null;
            }
        }

        /// <summary>
        /// Each lock handler follows one pattern: it highlights its own button and row, records the
        /// mode Calcular switches on, and disables only the entry Calcular will fill in. All other
        /// inputs stay editable.
        /// </summary>
        private void btn_lockPrincipal_Clicked(object sender, EventArgs e)
        {
            MarcarCandado(btn_lockPrincipal, stack_Principal);
            candadoSeleccionado = "Principal";
            YearsEntry.IsEnabled = true;
            MonthsEntry.IsEnabled = true;
            PrincipalEntry.IsEnabled = false;
            InterestRateEntry.IsEnabled = true;
            MonthlyPaymentEntry.IsEnabled = true;
        }

        private void btn_lockInterest_Clicked(object sender, EventArgs e)
        {
            MarcarCandado(btn_lockInterest, stack_Interest);
            candadoSeleccionado = "Interest";
            YearsEntry.IsEnabled = true;
            MonthsEntry.IsEnabled = true;
            PrincipalEntry.IsEnabled = true;
            InterestRateEntry.IsEnabled = false;
            MonthlyPaymentEntry.IsEnabled = true;
        }
        private void btn_lockMonthlyPayment_Clicked(object sender, EventArgs e)
        {
            MarcarCandado(btn_lockMonthlyPayment, stack_monthlyPayment);
            candadoSeleccionado = "MonthlyPayment";
            YearsEntry.IsEnabled = true;
            MonthsEntry.IsEnabled = true;
            PrincipalEntry.IsEnabled = true;
            InterestRateEntry.IsEnabled = true;
            MonthlyPaymentEntry.IsEnabled = false;
        }

        private void btn_lockTerm_Clicked(object sender, EventArgs e)
        {
            MarcarCandado(btn_lockTerm, stack_Term);
            candadoSeleccionado = "Term";
            // The term is shown in two entries, so this mode disables both years and months.
            YearsEntry.IsEnabled = false;
            MonthsEntry.IsEnabled = false;
            PrincipalEntry.IsEnabled = true;
            InterestRateEntry.IsEnabled = true;
            MonthlyPaymentEntry.IsEnabled = true;
        }

        /// <summary>
        /// Resets all four lock buttons to empty text and width 25 and all four rows to white. Only
        /// then does it widen the chosen button, give it text and colour its row. Because the reset
        /// comes first, exactly one lock looks selected after each call, and an earlier choice
        /// never keeps its highlight.
        /// </summary>
        private void MarcarCandado(Button btn, StackLayout stack)
        {
            btn_lockTerm.Text = "";
            btn_lockTerm.WidthRequest = 25;
            btn_lockMonthlyPayment.Text = "";
            btn_lockMonthlyPayment.WidthRequest = 25;
            btn_lockInterest.Text = "";
            btn_lockInterest.WidthRequest = 25;
            btn_lockPrincipal.Text = "";
            btn_lockPrincipal.WidthRequest = 25;
            btn.Text = "circle-question";
            btn.WidthRequest = 50;
            stack_Principal.BackgroundColor = Color.White;
            stack_Interest.BackgroundColor = Color.White;
            stack_monthlyPayment.BackgroundColor = Color.White;
            stack_Term.BackgroundColor = Color.White;
            stack.BackgroundColor = Color.FromHex("#F21F74");
        }

        private void NameEntry_Unfocused(object sender, FocusEventArgs e)
        {
            // Records that the name field was left. Saving is switched on once the payment, rate
            // and amount are all positive and the term is at least one month. This handler only
            // ever enables the save button, never disables it.
            EditoElNombre = true;
            var loan = (Loan)this.BindingContext;
            if (loan.MonthlyPayment > 0 && loan.InterestRate > 0 && loan.Principal > 0 && (loan.Years > 0 || loan.Months > 0))
            {
                SaveButton.IsEnabled = true;
            }
        }

        private void Calcular(object sender, EventArgs e)
        {
            var loan = (Loan)this.BindingContext;
            // Each case first checks that the inputs it needs are positive; if they are not,
            // nothing on screen changes. A successful case refreshes LoanResultsLabel with months,
            // interest paid (total paid minus the amount) and total paid. It enables saving only
            // when the name entry has text.
            switch (candadoSeleccionado)
            {
                case "Term":
                    // The last condition requires the payment to exceed the first month's
                    // interest, P·r. With P=10000 at 6% that interest is 50, and a payment of 50
                    // or less would never reduce the balance.
                    if (loan.Principal > 0 && loan.MonthlyPayment > 0 && loan.InterestRate > 0 && loan.MonthlyPayment > loan.Principal * ((loan.InterestRate / 100) / 12))
                    {
                        double principal = loan.Principal; // El monto del préstamo
                        double monthlyPayment = loan.MonthlyPayment; // La cuota mensual
                        double monthlyInterestRate = ((loan.InterestRate / 100) / 12); // La tasa de interés mensual
                        if (monthlyInterestRate == 0)
                        {
                            Math.Ceiling(principal / monthlyPayment); // Si la tasa de interés es cero, el número de meses es simplemente el principal dividido por la cuota mensual
                        }
                        // Months from n = -ln(1 - P*r/M) / ln(1 + r), rounded up so a partial last
                        // payment still counts as a month. Example: P=10000, M=300, r=0.005 gives
                        // about 36.7, so 37 months. The check above keeps M over P*r, so the
                        // log argument is positive.
                        int totalMonths = (int)Math.Ceiling(-(Math.Log(1 - (principal * monthlyInterestRate / monthlyPayment)) / Math.Log(1 + monthlyInterestRate)));
                        // Splits the month count across the two term entries, so 37 months become
                        // 3 years and 1 month.
                        int years = totalMonths / 12;
                        int months = totalMonths % 12;
                        // Total paid is the payment times the rounded-up month count, so the last
                        // payment is counted in full.
                        double totalAmount = monthlyPayment * totalMonths;
                        double interestPaid = totalAmount - principal;
                        YearsEntry.Text = years.ToString();
                        MonthsEntry.Text = months.ToString();
                        LoanResultsLabel.Text = $"{AppResources._months}: {totalMonths}\n" +
                                        $"{AppResources._interestPaid}: {interestPaid:N2}\n" +
                                        $"{AppResources._totalAmount}: {totalAmount:N2}";
                        AmortizationButton.IsEnabled = true;
                        if (NameEntry.Text != null && NameEntry.Text != "")
                        {
                            SaveButton.IsEnabled = true;
                        }
                    }
                    break;
                case "Principal":
                    if (loan.MonthlyPayment > 0 && loan.InterestRate > 0 && (loan.Years > 0 || loan.Months > 0))
                    {
                        var totalMonths = loan.Years * 12 + loan.Months;
                        // Payment and rate are read again from the entry text rather than the
                        // Loan. If either fails to parse, the case breaks out before changing
                        // anything.
                        if (!double.TryParse(MonthlyPaymentEntry.Text, out var monthlyPayment) || !double.TryParse(InterestRateEntry.Text, out var interestRate))
                        {
                            break;
                        }
                        var monthlyInterestRate = (interestRate / 100) / 12;
                        var compoundedInterest = Math.Pow(1 + monthlyInterestRate, totalMonths);
                        // Uses the same inverse formula as CalculatePrincipal; the result is shown
                        // with two decimals.
                        double principal = monthlyPayment * (compoundedInterest - 1) / (monthlyInterestRate * compoundedInterest);
                        PrincipalEntry.Text = principal.ToString("N2");
                        var totalAmount = monthlyPayment * totalMonths;
                        var interestPaid = totalAmount - loan.Principal;
                        // Writes the payment back with two decimals, so 304.2 appears as 304.20.
                        MonthlyPaymentEntry.Text = monthlyPayment.ToString("N2");
                        LoanResultsLabel.Text = $"{AppResources._months}: {totalMonths}\n" +
                                        $"{AppResources._interestPaid}: {interestPaid:N2}\n" +
                                        $"{AppResources._totalAmount}: {totalAmount:N2}";
                        AmortizationButton.IsEnabled = true;
                        if (NameEntry.Text != null && NameEntry.Text != "")
                        {
                            SaveButton.IsEnabled = true;
                        }
                    }
                    break;
                case "Interest":
                    if (loan.Principal > 0 && loan.MonthlyPayment > 0 && (loan.Years > 0 || loan.Months > 0))
                    {
                        double principalAmount = loan.Principal;
                        double monthlyPayment = loan.MonthlyPayment;
                        var totalMonths = loan.Years * 12 + loan.Months;
                        // Valor inicial y límites para la tasa de interés mensual
                        double low = 0;
                        // The monthly rate is searched between 0 and 1, that is 0% to 100% per
                        // month. The payment formula rises with the rate, so a trial payment below
                        // the target means the rate is too low and the lower bound moves up.
                        double high = 1;
                        // Halving an interval of width 1 gets below this tolerance after 34
                        // passes, because 2^-34 is about 5.8e-11.
                        double tolerance = 1e-10;

                        // Búsqueda binaria para encontrar la tasa de interés mensual
                        while (high - low > tolerance)
                        {
                            // mid is always above zero, since low starts at 0 and high stays above
                            // low, so the formula never divides by zero.
                            double mid = (low + high) / 2;
                            double calculatedPayment = principalAmount * mid * Math.Pow(1 + mid, totalMonths) / (Math.Pow(1 + mid, totalMonths) - 1);

                            if (calculatedPayment < monthlyPayment)
                            {
                                low = mid;
                            }
                            else
                            {
                                high = mid;
                            }
                        }

                        // Convertir la tasa de interés mensual a anual
                        double monthlyInterestRate = (low + high) / 2;
                        // Converts the monthly fraction to an annual percentage, so 0.005 becomes
                        // 6. If the payment is at or below amount divided by months, every trial
                        // payment exceeds it, high shrinks toward 0 and the rate comes out near 0.
                        // A result near 1200 means the search reached its upper bound.
                        double annualInterestRate = monthlyInterestRate * 12 * 100;
                        InterestRateEntry.Text = annualInterestRate.ToString("N2");

                        var totalAmount = monthlyPayment * totalMonths;
                        var interestPaid = totalAmount - principalAmount;
                        this.LoanResultsLabel.Text = $"{AppResources._months}: {totalMonths}\n" +
                                        $"{AppResources._interestPaid}: {interestPaid:N2}\n" +
                                        $"{AppResources._totalAmount}: {totalAmount:N2}";
                        if (NameEntry.Text != null && NameEntry.Text != "")

                        {
                            SaveButton.IsEnabled = true;
                        }
                    }
                    break;
                case "MonthlyPayment":
                    if (loan.Principal > 0 && loan.InterestRate > 0 && (loan.Years > 0 || loan.Months > 0))
                    {
                        var totalMonths = loan.Years * 12 + loan.Months;
                        // Unlike the Principal case, this takes its inputs from the bound Loan
                        // values rather than the entry text. See CalculateMonthlyPayment for a
                        // worked example.
                        var newMonthlyPayment = CalculateMonthlyPayment(loan.Principal, loan.InterestRate, totalMonths);
                        var totalAmount = newMonthlyPayment * totalMonths;
                        var interestPaid = totalAmount - loan.Principal;

                        var loanId = loan.ID;
                        // Shown with two decimals and group separators for the current culture.
                        MonthlyPaymentEntry.Text = string.Format("{0:N2}", newMonthlyPayment);

                        this.LoanResultsLabel.Text = $"{AppResources._months}: {totalMonths}\n" +
                                        $"{AppResources._interestPaid}: {interestPaid:N2}\n" +
                                        $"{AppResources._totalAmount}: {totalAmount:N2}";
                        AmortizationButton.IsEnabled = true;
                        if (NameEntry.Text != null && NameEntry.Text != "")
                        {
                            SaveButton.IsEnabled = true;
                        }
                    }
                    break;
                default:
                    break;
            }
        }
    }
}
